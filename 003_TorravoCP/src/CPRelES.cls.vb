' Loads the data for a funded-debt statement and its explanatory notes into SULibrary containers
' by running SQL and copying recordset rows. CarregaValoresNovasExplicativas reads the notes for
' one annex and one management unit straight into a container supplied by the caller.
' CarregaValores selects the debt rows with idSituacao 0 at their latest validity date, then asks
' DividaFundadaSRV for each debt's yearly movement values. It keeps only debts where at least one
' of five tested values is non-zero. Both functions return True only when their steps succeed and
' otherwise keep the default False.
Imports SULibrary

<VBLibrary.VB6ObjectAttribute("CPRel.ES_PCADemDifdDAO")> <System.Runtime.InteropServices.ProgId("CPRel.ES_PCADemDifdDAO")> Public Class ES_PCADemDifdDAO

    ''' <summary>
    ''' parDados must already exist, because rows are loaded into it and it is not created here;
    ''' returns False if the query fails.
    ''' </summary>
    Public Function CarregaValoresNovasExplicativas(ByVal paridAnexo As Short, ByVal parUG As Short, ByVal parDados As SULibrary.clsContainer) As Boolean
        Dim sql As String
        ' The column aliases match the field names the service defines; idCodigo is selected
        ' twice, so Identificacao and IdentificacaoNotaExplicativa hold the same code.
        sql = "SELECT idCodigo Identificacao, dsNotaExplicativa TextoExplicativo, idCodigo IdentificacaoNotaExplicativa, " & _
              "      NOME_ARQUIVO NomeArquivo" & _
              "  FROM IAES.dbo.CP_PCA_NOTAEXPLICATIVA" & _
              " WHERE idAnexo = " & paridAnexo & _
              "   AND cdUnidadeGestora = " & parUG
        Dim lrsNotasExplicativas As VBLibrary.DAORecordset
        If supConsultaSQL(sql, 0, glbDatabaseMvtoODBC, lrsNotasExplicativas) Then
            parDados.LoadFromRecordset(lrsNotasExplicativas, False)
            lrsNotasExplicativas.Close()
            CarregaValoresNovasExplicativas = True
        End If
    End Function

    ''' <summary>
    ''' parListaUGs is placed right after IN, so it must already be a parenthesised list such as
    ''' "(1, 2)"; parDados is replaced with a new container.
    ''' </summary>
    Public Function CarregaValores(ByVal parListaUGs As String, ByRef parDados As SULibrary.clsContainer) As Boolean
        Dim sql As String, lrsDados As VBLibrary.DAORecordset
        sql = "SELECT    UG.TC_nrRegistro CodigoUnidadeGestora, "
        ' Of the parent accounts with idOrigemConta 2 of the debt's non-current liability account,
        ' the one with the highest cdNivelContabil wins; dots are removed and the first 9
        ' characters kept, e.g. "2.2.2.1.1.01.00.00" gives "222110100".
        sql = sql & " (SELECT TOP 1 SUBSTRING(REPLACE(cdNivelContabil,'.',''),1,9) "
        sql = sql & "    FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_CONTA_CONTABIL Conta"
        sql = sql & "   INNER JOIN PPAHierarquiaPlanoConta Hierarquia ON Conta.cdContaContabil = Hierarquia.cdContaContabilPai"
        sql = sql & "          AND Hierarquia.cdContaContabil = Divida.cdContaContabilPassivoNaoCirculante"
        sql = sql & "   WHERE idOrigemConta = 2"
        sql = sql & "   ORDER BY cdNivelContabil DESC) CodigoContabil,"
        sql = sql & " Divida.idOrigemDivida, "
        sql = sql & " Divida.dsContrato,"
        ' The value columns are selected as 0.0 so the container gets fields with these names;
        ' each kept row has them overwritten with the service's results.
        sql = sql & " 0.0 vlSaldoAnterior,"
        sql = sql & " 0.0 vlInscricao,"
        sql = sql & " 0.0 vlEncampacao,"
        sql = sql & " 0.0 vlAtualizacaoAcrescimo,"
        sql = sql & " 0.0 vlAtualizacaoDecrescimo,"
        sql = sql & " 0.0 vlCancelamento,"
        sql = sql & " 0.0 vlAmortizacao,"
        sql = sql & " 0.0 vlSaldoAtual, "
        sql = sql & " Grupo.cdUnidadeGestora, Divida.cdDividaFundada"
        sql = sql & "  FROM PPADividaFundada Divida"
        ' The join links debts recorded against a group to each unit in that group, so one debt
        ' can yield one row per matching unit in parListaUGs.
        sql = sql & " INNER JOIN FC_GrupoUnidadeGestoraMap(" & glbExercicio & ") Grupo ON Grupo.cdGrupoUnidadeGestora = Divida.cdGrupoUnidadeGestora"
        sql = sql & " INNER JOIN " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.UnidadeGestora UG ON UG.cdUnidadeGestora = Grupo.cdUnidadeGestora"
        sql = sql & " WHERE Divida.idSituacao = 0"
        sql = sql & "   AND UG.cdUnidadeGestora IN " & parListaUGs
        ' The correlated MAX keeps only the latest dtVigencia version of each debt within its
        ' group; several versions sharing that date would all be kept.
        sql = sql & "   AND Divida.dtvigencia = (SELECT MAX(dtVigencia)"
        sql = sql & "                              FROM PPADividaFundada Vigencia"
        sql = sql & "                             WHERE Vigencia.cdDividaFundada = Divida.cdDividaFundada"
        sql = sql & "                               AND Vigencia.cdGrupoUnidadeGestora = Divida.cdGrupoUnidadeGestora)"
        ' On query failure this returns False and leaves parDados unchanged.
        If Not supConsultaSQL(sql, 0, glbDataBasePAODBC, lrsDados) Then
            Exit Function
        End If

        parDados = New SULibrary.clsContainer
        parDados.LoadFieldsFromRecordset(lrsDados)
        If Not lrsDados.EOF Then
            Dim cDividaFundada As DividaFundadaSRV
            cDividaFundada = New DividaFundadaSRV
            Dim rDividaFundada As DividaFundadaDTO
            rDividaFundada = New DividaFundadaDTO
            ' A single DTO is reused; only its two keys are set on each pass, and the service
            ' fills the values.
            While Not lrsDados.EOF
                rDividaFundada.cdDividaFundada = lrsDados("cdDividaFundada").Value
                rDividaFundada.cdUnidadeGestora = lrsDados("cdUnidadeGestora").Value
                ' The period is always the whole year, from the first day of month 1 to the last
                ' day of month 12; one failing debt makes the whole load return False, and
                ' parDados keeps the rows added so far.
                If Not cDividaFundada.CarregaValores(fugRetornaPrimeiroDiadoMes(1), fugRetornaUltimoDiadoMes(12), "", rDividaFundada) Then
                    Exit Function
                End If
                ' Decrescimo, cancelamento and amortizacao are not tested, so a debt whose only
                ' movement is an amortization of 500, with zero opening and closing balances, is
                ' dropped.
                If rDividaFundada.vlSaldoAnterior <> 0 OrElse _
                    rDividaFundada.vlInscricao <> 0 OrElse _
                    rDividaFundada.vlEncampacao <> 0 OrElse _
                    rDividaFundada.vlAtualizacaoAcrescimo <> 0 OrElse _
                    rDividaFundada.vlSaldoAtual <> 0 Then
                    parDados.Insert()
                    ' The keys and description come from the current query row, and the zero value
                    ' fields are then overwritten.
                    parDados.LoadRecordFromRecordset(lrsDados)
                    parDados.FieldByName("vlSaldoAnterior").AsCurrency = rDividaFundada.vlSaldoAnterior
                    parDados.FieldByName("vlInscricao").AsCurrency = rDividaFundada.vlInscricao
                    parDados.FieldByName("vlEncampacao").AsCurrency = rDividaFundada.vlEncampacao
                    parDados.FieldByName("vlAtualizacaoAcrescimo").AsCurrency = rDividaFundada.vlAtualizacaoAcrescimo
                    parDados.FieldByName("vlAtualizacaoDecrescimo").AsCurrency = rDividaFundada.vlAtualizacaoDecrescimo
                    parDados.FieldByName("vlCancelamento").AsCurrency = rDividaFundada.vlCancelamento
                    parDados.FieldByName("vlAmortizacao").AsCurrency = rDividaFundada.vlAmortizacao
                    parDados.FieldByName("vlSaldoAtual").AsCurrency = rDividaFundada.vlSaldoAtual
                End If
                lrsDados.MoveNext()
            End While
        End If
        lrsDados.Close()
        ' True is returned even when no debt row was kept.
        CarregaValores = True
    End Function

End Class
