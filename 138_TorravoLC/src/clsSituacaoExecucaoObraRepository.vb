' Saves, deletes and queries the execution-status history of an obra in SITUACAO_EXECUCAO_OBRA,
' together with its optional paralisação record. Grava and Exclui convert the view objects into
' row objects through the Monta*Dao helpers and wrap both rows in one database transaction,
' rolling back and rethrowing on any error. Reads go the other way: RetornaListaSituacoesPorObra
' rebuilds view objects, loading the paralisação only for paralisação statuses, and
' atribuiItemListaLinhaTempoObra turns them into timeline entries. The Existe* queries and
' RetornaUltimaSituacaoObra order records by DATA and then by ID, so records on the same date are
' ranked by ID.
Imports SULibrary
Imports System.Text
Imports [AS].Comum

Public Class clsSituacaoExecucaoObraRepository

    ''' <summary>
    ''' The situação row is saved before the paralisação is built, because the paralisação takes
    ''' objSituacao.ID as its link after that save. pCodigoCadastrado is set only after the
    ''' transaction commits, so a failure leaves it unchanged.
    ''' </summary>
    Public Shared Sub Grava(pObj As clsSituacaoExecucaoObraObj, pIdObra As Integer, ByRef pCodigoCadastrado As Integer)
        Dim objSituacao As clsSituacaoExecucaoObra = MontaObjetoSituacaoExecucaoDao(pObj, pIdObra)
        Dim objParalisacao As clsParalisacaoObra = Nothing

        modSUSQL.supBeginTrans()

        Try
            objSituacao.Grava()

            If pObj.Paralisacao IsNot Nothing Then
                objParalisacao = MontaObjetoParalisacaoDao(pObj.Paralisacao, objSituacao.ID)
                objParalisacao.Grava()
            End If

            modSUSQL.supCommitTrans()
        Catch ex As Exception
            modSUSQL.supRollback()
            Throw
        End Try

        pCodigoCadastrado = objSituacao.CODIGO
    End Sub

    Public Shared Sub Exclui(pObjetoSituacaoExecucao As clsSituacaoExecucaoObraObj, pIdObra As Integer)
        Dim objSituacao As clsSituacaoExecucaoObra = MontaObjetoSituacaoExecucaoDao(pObjetoSituacaoExecucao, pIdObra)
        ' MontaObjetoParalisacaoDao returns Nothing when the status has no paralisação, which is
        ' why the delete below is guarded.
        Dim objParalisacao As clsParalisacaoObra = MontaObjetoParalisacaoDao(pObjetoSituacaoExecucao.Paralisacao, objSituacao.ID)

        modSUSQL.supBeginTrans()

        Try
            ' The paralisação row, which points at the situação, is deleted first so that the
            ' situação is not removed while a row still refers to it.
            If objParalisacao IsNot Nothing Then
                objParalisacao.Exclui()
            End If

            objSituacao.Exclui()

            modSUSQL.supCommitTrans()
        Catch ex As Exception
            modSUSQL.supRollback()
            Throw
        End Try


    End Sub

    ''' <summary>
    ''' CODIGO is recomputed on every call through RetornaProximoCodigo. The status code is
    ''' translated to its SITUACAO_OBRA ID with one query per call.
    ''' </summary>
    Private Shared Function MontaObjetoSituacaoExecucaoDao(pObj As clsSituacaoExecucaoObraObj, pIdObra As Integer) As clsSituacaoExecucaoObra
        Return New clsSituacaoExecucaoObra() With
            {
                .ID = pObj.Id,
                .CODIGO = RetornaProximoCodigo(),
                .CODIGO_FORNECEDOR_VEICULO_PUBL = pObj.VeiculoPublicacao,
                .DATA = pObj.DataSituacao,
                .DATA_CADASTRO = Now,
                .DATA_PUBLICACAO = pObj.DataPublicacao,
                .DESCRICAO = pObj.Descricao,
                .ID_OBRA = pIdObra,
                .ID_SITUACAO_OBRA = clsSituacaoObraRepository.RetornaIdPorCodigo(pObj.Situacao.Codigo)
            }
    End Function

    Public Shared Function RetornaListaSituacoesPorObra(pIdObra As Integer) As clsListaSituacaoExecucaoObra
        Dim listaSituacoesDao As IEnumerable(Of clsSituacaoExecucaoObra) =
                     clsSQL.EnumeraSql(Of clsSituacaoExecucaoObra)(New clsSituacaoExecucaoObra().MontaSqlConsulta() & " WHERE ID_OBRA = " & pIdObra)

        Dim objListaSituacaoExecucao As New clsListaSituacaoExecucaoObra()

        For Each pObjDao As clsSituacaoExecucaoObra In listaSituacoesDao
            objListaSituacaoExecucao.Adiciona(MontaObjetoSituacaoexecucaoObra(pObjDao))
        Next

        Return objListaSituacaoExecucao
    End Function

    ''' <summary>
    ''' IsParalisacao is checked only after every field is filled. The paralisação is fetched by
    ''' this status's Id only when that check is True; otherwise Paralisacao stays unset.
    ''' </summary>
    Private Shared Function MontaObjetoSituacaoexecucaoObra(pObjDao As clsSituacaoExecucaoObra) As clsSituacaoExecucaoObraObj
        Dim objSituacaoobj As New clsSituacaoExecucaoObraObj() With
            {
                .Codigo = pObjDao.CODIGO,
                .DataPublicacao = pObjDao.DATA_PUBLICACAO,
                .DataSituacao = pObjDao.DATA,
                .Descricao = pObjDao.DESCRICAO,
                .Id = pObjDao.ID,
                .Situacao = clsSituacaoObraRepository.RetornaSituacaoPorID(pObjDao.ID_SITUACAO_OBRA),
                .VeiculoPublicacao = pObjDao.CODIGO_FORNECEDOR_VEICULO_PUBL
            }

        If objSituacaoobj.IsParalisacao Then
            objSituacaoobj.Paralisacao = clsParalisacaoObraRepository.CarregaParalisacaoPorIdSituacao(objSituacaoobj.Id)
        End If

        Return objSituacaoobj
    End Function


    ''' <summary>
    ''' Returns Nothing for a missing paralisação, so callers can test the result instead of the
    ''' input. The motive code is translated to its table ID.
    ''' </summary>
    Private Shared Function MontaObjetoParalisacaoDao(pObj As clsParalisacaoObraObj, pIdSituacaoExecucaoObra As Integer) As clsParalisacaoObra
        If pObj Is Nothing Then Return Nothing

        Dim objParalisacao As clsParalisacaoObra = New clsParalisacaoObra() With
            {
            .ID = pObj.Id,
            .DATA_CADASTRO = Now,
            .DATA_PARALISACAO = pObj.DataParalisacao,
            .DESCRICAO = pObj.Descricao,
            .ID_MOTIVO_PARALISACAO_OBRA = clsMotivoParalisacaoRepository.RetornaIdPorCodigo(pObj.MotivoParalisacao.Codigo),
            .ID_SITUACAO_EXECUCAO_OBRA = pIdSituacaoExecucaoObra
            }

        Return objParalisacao
    End Function


    ''' <summary>
    ''' The next code is the current maximum plus one, so a maximum of 41 gives 42. COALESCE turns
    ''' an empty table's NULL into 0, so the first code is 1.
    ''' </summary>
    Private Shared Function RetornaProximoCodigo() As Integer
        Return clsSQL.LerValorAsInteger("SELECT COALESCE(MAX(CODIGO),0) FROM SITUACAO_EXECUCAO_OBRA") + 1
    End Function

    ''' <summary>
    ''' Records are compared by (DATA, ID): for record 10 on date D, record 12 on D or any record
    ''' after D counts as later, while record 8 on D does not.
    ''' </summary>
    Public Shared Function ExisteSituacaoExecucaoPosterior(pIdSitucaoExecucao As Integer, pDataSituacaoExecucao As DateTime, pIdObra As Integer) As Boolean
        Dim SQL As New StringBuilder()
        SQL.AppendLine("SELECT ID FROM SITUACAO_EXECUCAO_OBRA ")
        SQL.AppendLine(" WHERE ID_OBRA = " & pIdObra)
        SQL.AppendLine(String.Format("  AND (DATA > {0} OR (DATA = {1} AND ID > {2}))",
                                     clsSQL.DataToSQL(pDataSituacaoExecucao),
                                     clsSQL.DataToSQL(pDataSituacaoExecucao),
                                     pIdSitucaoExecucao))

        Return clsSQL.ConsultaTemRegistros(SQL.ToString())
    End Function

    ''' <summary>
    ''' The record being edited is excluded, so it cannot match itself when checking for another
    ''' status with code 1 on the same obra.
    ''' </summary>
    Public Shared Function ExisteNaoIniciada(pIdSituacaoExecucaoObra As Integer, pIdObra As Integer) As Boolean
        Dim SQL As New StringBuilder()
        SQL.AppendLine("SELECT SE.ID FROM SITUACAO_EXECUCAO_OBRA  SE")
        SQL.AppendLine(" INNER JOIN SITUACAO_OBRA SO ON SO.ID = SE.ID_SITUACAO_OBRA")
        SQL.AppendLine(String.Format("WHERE SE.ID <> {0}", pIdSituacaoExecucaoObra))
        SQL.AppendLine(String.Format("  AND SE.ID_obra = {0}", pIdObra))
        SQL.AppendLine(String.Format("  AND SO.CODIGO = {0}", 1S))

        Return clsSQL.ConsultaTemRegistros(SQL.ToString())
    End Function

    ''' <summary>
    ''' Returns the code of the latest status before the given point, with TOP 1 and DATA DESC, ID
    ''' DESC picking the newest. For an existing record (id not 0), only records strictly earlier in
    ''' (DATA, ID) order count. For a new record (id 0), every record on or before pData counts.
    ''' </summary>
    Public Shared Function RetornaUltimaSituacaoObra(pIdSituacaoExecucaoObra As Integer, pIdObra As Integer, pData As Date) As clsTceMg.enuSituacaoObra
        Dim SQL As New StringBuilder()
        SQL.AppendLine("SELECT TOP 1 SO.CODIGO")
        SQL.AppendLine(" FROM SITUACAO_EXECUCAO_OBRA  SE")
        SQL.AppendLine(" INNER JOIN SITUACAO_OBRA SO ON SO.ID = SE.ID_SITUACAO_OBRA")
        SQL.AppendLine(String.Format("WHERE SE.ID_obra = {0}", pIdObra))

        If pIdSituacaoExecucaoObra <> 0 Then
            SQL.AppendLine(String.Format("  AND (SE.DATA < {0} OR (SE.DATA = {1} AND SE.ID <{2}))",
                                         clsSQL.DataToSQL(pData),
                                         clsSQL.DataToSQL(pData),
                                         pIdSituacaoExecucaoObra))
        Else
            SQL.AppendLine(String.Format("  AND SE.DATA <= {0}",
                                         clsSQL.DataToSQL(pData)))
        End If

        SQL.AppendLine(" ORDER BY SE.DATA DESC, SE.ID DESC")

        Dim flagSituacaoobra As clsTceMg.enuSituacaoObra = CType(clsSQL.LerValor(SQL.ToString()), clsTceMg.enuSituacaoObra)

        Return flagSituacaoobra
    End Function

    Public Shared Function ExisteSituacaoexecucaoParaObra(pIdObra As Integer, pData As DateTime) As Boolean
        Return clsSQL.ConsultaTemRegistros(String.Format("SELECT ID FROM SITUACAO_EXECUCAO_OBRA WHERE ID_obra = {0} AND DATA = {1}", pIdObra, clsSQL.DataToSQL(pData)))
    End Function

    Public Shared Function ExisteSituacaoexecucaoParaObra(pIdObra As Integer) As Boolean
        Return clsSQL.ConsultaTemRegistros(String.Format("SELECT ID FROM SITUACAO_EXECUCAO_OBRA WHERE ID_obra = {0}", pIdObra))
    End Function

    ''' <summary>
    ''' Unlike the other overloads, this one identifies the obra by OBRA.CODIGO through a join
    ''' instead of by ID.
    ''' </summary>
    Public Shared Function ExisteSituacaoexecucaoParaObra(pCodigoObra As Integer, pValidacaoPorCodigo As Boolean) As Boolean
        Return clsSQL.ConsultaTemRegistros(String.Format(
                                           "SELECT S.ID FROM SITUACAO_EXECUCAO_OBRA S
                                             INNER JOIN OBRA O ON O.ID = S.ID_OBRA
                                             WHERE O.CODIGO = {0}", pCodigoObra))
    End Function

    ''' <summary>
    ''' Only records strictly after pData count. TOP 1 1 is enough because only the presence of a
    ''' row matters.
    ''' </summary>
    Public Shared Function ExisteSituacaoExecucaoParaObraDataPosterior(pIdObra As Integer, pData As DateTime) As Boolean
        Return clsSQL.ConsultaTemRegistros(String.Format("select TOP 1 1 from SITUACAO_EXECUCAO_OBRA where ID_Obra={0} and Data>{1}", pIdObra, clsSQL.DataToSQL(pData)))
    End Function

    ''' <summary>
    ''' Covers every obra of the licitatory process and returns True if any of them has at least one
    ''' status record.
    ''' </summary>
    Public Shared Function ExisteSituacaoExecucaoParaProcesso(pIdProcesso As Integer) As Boolean
        Dim sql As New StringBuilder()

        sql.AppendLine(" SELECT SE.ID")
        sql.AppendLine(" FROM SITUACAO_EXECUCAO_OBRA SE ")
        sql.AppendLine(" INNER JOIN OBRA O ON O.ID = SE.ID_OBRA")
        sql.AppendLine(String.Format(" WHERE O.ID_PROCESSO_LICITATORIO = {0}", pIdProcesso))

        Return clsSQL.ConsultaTemRegistros(sql.ToString)
    End Function

    ''' <summary>
    ''' Busca lista com todos os itens que dever fazer parte da exibição da linha do tempo da obra.
    ''' </summary>
    ''' <param name="idObra">Identificador da obra</param>
    Public Shared Function atribuiItemListaLinhaTempoObra(idObra As Integer) As List(Of clsItemLinhaTempo)

        Dim objItem As clsItemLinhaTempo
        Dim listaItemLinhaTempoObra As New List(Of clsItemLinhaTempo)()

        ' recupera lista de alterações de situação da obra
        Dim listaAlteracaoSituacao As clsListaSituacaoExecucaoObra = RetornaListaSituacoesPorObra(idObra)

        ' Creates one timeline entry per status record, dated by DataSituacao. Paralisação date
        ' and motive lines are added only for paralisação statuses, and dates are formatted as
        ' dd/MM/yyyy.
        For Each objAlteracao As clsSituacaoExecucaoObraObj In listaAlteracaoSituacao.RetornaLista()

            objItem = New clsItemLinhaTempo()

            objItem.Data = objAlteracao.DataSituacao
            objItem.Descricao = "Alteração de Situação"


            objItem.ListaDetalhamentoItem.Add(String.Format("Data da Publicação: {0}", Format(objAlteracao.DataPublicacao, "dd/MM/yyyy")))
            objItem.ListaDetalhamentoItem.Add(String.Format("Situação: {0}", objAlteracao.Situacao))

            If objAlteracao.IsParalisacao Then
                objItem.ListaDetalhamentoItem.Add(String.Format("Data da Paralisação: {0}", Format(objAlteracao.Paralisacao.DataParalisacao, "dd/MM/yyyy")))
                objItem.ListaDetalhamentoItem.Add(String.Format("Motivo da Paralisação: {0}", objAlteracao.Paralisacao.MotivoParalisacao))
            End If

            listaItemLinhaTempoObra.Add(objItem)

        Next

        Return listaItemLinhaTempoObra

    End Function

End Class
