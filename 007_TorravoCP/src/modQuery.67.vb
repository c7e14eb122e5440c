' Rebuilds reporting views by dropping each one with non-logged DDL, ignoring that result, then
' creating it. Each function returns False only when its CREATE fails. One view wraps SQL
' generated by BalanceteDespesaExtraServico. The other two select from a table in another database
' through a three-part name.
Imports GARMETIX.Financeira.Dominio

Imports SULibrary.modSUSQL
Imports SULibrary.modSUDB
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao

Partial Public Module modQuery

#Region " Criação das Views Orçamentárias (Cat. Infra C) "

    Private Function Fun_DATAVIEW_Dispendios_TB() As Boolean

        Dim _Filtro As BalanceteDespesaExtraFiltroDTO
        Dim _Servico As IBalanceteDespesaExtraServico
        _Servico = New BalanceteDespesaExtraServico(False)
        _Filtro = New BalanceteDespesaExtraFiltroDTO()

        _Filtro.ConsiderarEstorno = True
        _Filtro.ListarDespesas = False
        ' First day of month 1 to last day of month 12, so the view covers a whole year.
        _Filtro.DataInicial = fugRetornaPrimeiroDiadoMes(1)
        _Filtro.DataFinal = fugRetornaUltimoDiadoMes(12)

        _Filtro.RelacaoUgs = ""

        'criação do filtro para saber que a sql deve mandar valores de cpf como nulo para garantir melhor performace não desenvolvida 
        _Filtro.CriandoViewTB = True

        ' The result is ignored because the view may not exist yet, and an existing view would
        ' make the CREATE fail.
        Call supExecutaSQL("DROP VIEW DATAVIEW_BALANCETE_DISPENDIOS_EXTRAORCAMENTARIOS_TB", eTpExec.InstrucaoODBC_DDL_Nao_Logavel, glbDatabaseMvtoODBC)

        If Not supExecutaSQL("CREATE VIEW DATAVIEW_BALANCETE_DISPENDIOS_EXTRAORCAMENTARIOS_TB AS " & _Servico.ObterSQLDispendios(_Filtro), eTpExec.InstrucaoODBC_DDL, glbDatabaseMvtoODBC) Then
            Return False
        End If

        Return True

    End Function

#End Region


    Private Function funCriaViewPR_DocumentoLiquidacao() As Boolean

        Dim strExecSQL As String

        ' With no source table there is nothing to point at, so the step counts as a success.
        If Not fugExisteTabela("DOCUMENTO_LIQUIDACAO", glbDatabaseMvtoODBC) Then Return True

        Call supExecutaSQL("DROP VIEW PR_DocumentoLiquidacoes", eTpExec.InstrucaoODBC_DDL_Nao_Logavel, glbDataBaseTCODBC)


        strExecSQL = "CREATE VIEW PR_DocumentoLiquidacoes "
        strExecSQL = strExecSQL & "AS"
        strExecSQL = strExecSQL & "  SELECT * "
        strExecSQL = strExecSQL & "  FROM"
        ' The database name is glbPrefixoSql, then "CPE", then the year of glbDtMovimento.
        strExecSQL = strExecSQL & "    " & glbPrefixoSql & "CPE" & Year(glbDtMovimento) & ".dbo.DOCUMENTO_LIQUIDACAO "


        If Not supExecutaSQL(strExecSQL, eTpExec.InstrucaoODBC_DDL, glbDataBaseTCODBC) Then Return False

        Return True
    End Function

    Private Function funCriaView_ArquivoAnexado() As Boolean

        ' Returns success early when there is no images connection or ARQUIVO_ANEXADO already
        ' exists in the PA database, so nothing is dropped.
        If glbDataBaseImagensODBC Is Nothing OrElse fugExisteTabela("ARQUIVO_ANEXADO", glbDataBasePAODBC) Then Return True

        Call supExecutaSQL("DROP VIEW ARQUIVO_ANEXADO", eTpExec.InstrucaoODBC_DDL_Nao_Logavel, glbDataBasePAODBC)


        Dim strExecSQL As String = "CREATE VIEW ARQUIVO_ANEXADO "
        strExecSQL = strExecSQL & "AS"
        strExecSQL = strExecSQL & "  SELECT * "
        ' The target database comes from glbExercicio, unlike the view above, which uses the year
        ' of glbDtMovimento.
        strExecSQL = strExecSQL & String.Format("   FROM {0}.dbo.ARQUIVO_ANEXADO", FugObterNomeBancoDados(glbExercicio, enuBancoFinanceira.Arquivos))

        If Not supExecutaSQL(strExecSQL, eTpExec.InstrucaoODBC_DDL, glbDataBasePAODBC) Then Return False

        Return True
    End Function

End Module
