' Gathers the notice data of a bidding process, for either a normal submission or a cancellation,
' and returns it as one clsInfo. RetornaInfoprocesso creates an empty clsQuery, lets one of the
' two builders append the SQL, and only then opens it, so the builder must run before Open. Both
' builders return the same column names, including a finality code that the SELECT forces to 4
' when the modality code is 5. Nothing is returned when no row is found.
Imports [AS].Comum
Imports [AS].Comum.modXLIB

Public Class clsEsfingeInfoEditalRepository
    ''' <summary>
    ''' Values arrive through the constructor, whose fourth argument sets Finalidade; both dates are
    ''' passed already formatted as text.
    ''' </summary>
    Public Class clsInfo

        Public Sub New(codigoRegistroInfo As String, codigoControleRetorno As String, tipoLicitacao As String, finaldiade As String, descricaoObjeto As String, cotacao As Decimal, dataExpedicao As String, dataDisponibilidade As String)
            Me.CodigoRegistroInfo = codigoRegistroInfo
            Me.CodigoControleRetorno = codigoControleRetorno
            Me.TipoLicitacao = tipoLicitacao
            Me.Finalidade = finaldiade
            Me.DescricaoObjeto = descricaoObjeto
            Me.Cotacao = cotacao
            Me.DataExpedicao = dataExpedicao
            Me.DataDisponibilidade = dataDisponibilidade
        End Sub
        Public Property CodigoRegistroInfo As String
        Public Property CodigoControleRetorno As String
        Public Property TipoLicitacao As String
        Public Property Finalidade As String
        Public Property DescricaoObjeto As String
        Public Property Cotacao As Decimal
        Public Property DataExpedicao As String
        Public Property DataDisponibilidade As String

    End Class

    Public Shared Function RetornaInfoprocesso(idProcesso As Integer, isCancelamento As Boolean) As clsInfo
        Dim info As clsInfo
        Using query As New clsQuery()
            If isCancelamento Then
                MontaSQLCancelamento(query, idProcesso)
            Else
                MontaSqlNormal(query, idProcesso)
            End If
            query.Open()
            If query.HasRecords Then
                Dim finalidade As String
                ' When the code read as enuTab33TipoObjetoLicitacao equals ALIENACAO_BENS, a fixed
                ' label is used. Any other code, including 0 from the COALESCE, is paired with the
                ' description from the LEFT-joined table, which may be null.
                If query("CD_FINALIDADE_PROCESSO_TCE").asEnum(Of clsESfingeEnumerator.enuTab33TipoObjetoLicitacao) = clsESfingeEnumerator.enuTab33TipoObjetoLicitacao.ALIENACAO_BENS Then
                    finalidade = "04 - Alienação de bens"
                Else
                    finalidade = $"{query("CD_FINALIDADE_PROCESSO_TCE").AsString} - {query("DS_FINALIDADE_PROCESSO_TCE").AsString}"
                End If

                ' DATA_DISPONIBILIDADE is read with AsDateNullable, unlike DATA_EXPEDICAO, which
                ' is read with AsDate.
                info = New clsInfo(query("CODIGO_REGISTRO_INFO").AsString, query("CODIGO_CONTROLE_RETORNO").AsString, $"{query("cdTipoLicitacao").AsString} - {query("dsTipoLicitacao").AsString}", finalidade, query("DESCRICAO_OBJETO").AsString, query("VALOR_COTACAO").AsDecimal, clsString.FmtData(query("DATA_EXPEDICAO").AsDate), clsString.FmtData(query("DATA_DISPONIBILIDADE").AsDateNullable))
            End If
        End Using
        Return info
    End Function

    ''' <summary>
    ''' The id is matched against PROCESSO_RESUMIDO_EXC.ID, and the modality code for the CASE comes
    ''' from that summary row. The finality lookup filters by glbPrefeitura.cdUF only.
    ''' </summary>
    Private Shared Sub MontaSQLCancelamento(query As clsQuery, idProcesso As Integer)
        query.Append("SELECT E.CODIGO_REGISTRO_INFO,")
        query.Append("	   E.CODIGO_CONTROLE_RETORNO,")
        query.Append("	   TL.cdTipoLicitacao,")
        query.Append("	   TL.dsTipoLicitacao,")
        ' With modality 5, the finality code is 4 whatever the join finds; otherwise an unmatched
        ' finality gives 0.
        query.Append($"    CASE PR.CODIGO_TIPO_MODALIDADE WHEN {CShort(5)} THEN {CShort(4)} ELSE COALESCE(FP_TCE.CD_FINALIDADE_PROCESSO_TCE,0) END AS CD_FINALIDADE_PROCESSO_TCE,")
        query.Append("	   FP_TCE.DS_FINALIDADE_PROCESSO_TCE,")
        query.Append("	   PL.DESCRICAO_OBJETO,")
        query.Append("	   PL.VALOR_COTACAO,")
        query.Append("	   PL.DATA_EXPEDICAO,")
        query.Append("	   PL.DATA_DISPONIBILIDADE")
        query.Append("FROM PROCESSOLICITATORIO_EXC PL")
        query.Append("INNER JOIN PROCESSO_RESUMIDO_EXC PR ON PR.ID = PL.ID_PROCESSO_RESUMIDO_EXC")
        query.Append("INNER JOIN TipoLicitacao TL ON TL.cdTipoLicitacao = PL.CODIGO_TIPO_LICITACAO")
        query.Append($"LEFT JOIN FINALIDADE_PROCESSO FP ON FP.CD_FINALIDADE_PROCESSO = PL.CODIGO_FINALIDADE_PROCESSO AND FP.CD_UF = {glbPrefeitura.cdUF}")
        query.Append("LEFT JOIN FINALIDADE_PROCESSO_TCE FP_TCE ON FP_TCE.PKID = FP.FK_FINALIDADE_PROCESSO_TCE")
        query.Append("LEFT JOIN VW_FENRETEC_REGESFINGE_CANCELA_ULTOCORRE E ON E.ID_PROCESSOLICITATORIO_EXC = PL.ID")
        query.Append($"WHERE PR.ID = {idProcesso}")
    End Sub

    ''' <summary>
    ''' Reads the live process by PKID. The finality is looked up from tpCompra, filtered by both
    ''' glbPrefeitura.cdUF and cdPais, and the occurrence view is restricted to CODIGO_ASSUNTO 1.
    ''' </summary>
    Private Shared Sub MontaSqlNormal(query As clsQuery, idProcesso As Integer)
        query.Append("SELECT E.CODIGO_REGISTRO_INFO,")
        query.Append("	   E.CODIGO_CONTROLE_RETORNO,")
        query.Append("	   TL.cdTipoLicitacao,")
        query.Append("	   TL.dsTipoLicitacao,")
        query.Append($"    CASE PL.cdTipoModalidade WHEN {CShort(5)} THEN {CShort(4)} ELSE COALESCE(FP_TCE.CD_FINALIDADE_PROCESSO_TCE,0) END AS CD_FINALIDADE_PROCESSO_TCE,")
        query.Append("	   FP_TCE.DS_FINALIDADE_PROCESSO_TCE,")
        query.Append("	   dsObjeto AS DESCRICAO_OBJETO,")
        query.Append("	   PL.vlCotacao as VALOR_COTACAO,")
        query.Append("	   PL.dtExpedicao AS DATA_EXPEDICAO,")
        query.Append("	   PL.dtInicioRecebimento AS DATA_DISPONIBILIDADE")
        query.Append("FROM PROCESSOLICITATORIO PL")
        query.Append("INNER JOIN TipoLicitacao TL ON TL.cdTipoLicitacao = PL.cdTipoLicitacao")
        query.Append($"LEFT JOIN FINALIDADE_PROCESSO FP ON FP.CD_FINALIDADE_PROCESSO = PL.tpCompra AND FP.CD_UF = {glbPrefeitura.cdUF} AND FP.CD_PAIS = {glbPrefeitura.cdPais} ")
        query.Append("LEFT JOIN FINALIDADE_PROCESSO_TCE FP_TCE ON FP_TCE.PKID = FP.FK_FINALIDADE_PROCESSO_TCE")
        query.Append($"LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE E ON E.ID_PROCESSOLICITATORIO = PL.PKID AND CODIGO_ASSUNTO = {CShort(1)}")
        query.Append($"WHERE PL.PKID = {idProcesso}")
    End Sub
End Class
