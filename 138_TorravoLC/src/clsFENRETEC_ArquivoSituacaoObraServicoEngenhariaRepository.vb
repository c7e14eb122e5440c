' Builds the list of contract situation records for the FENRETEC file from a temporary situation
' table, filtered to the situation date held by InfoArquivo. MontaSql joins each situation to its
' contract, contractual instrument, licitation process, optional contract complement and optional
' aditivo. MontaArquivo maps each returned row to one item with formatted contract and process
' numbers plus validation data. A static helper reads a situation description by its code.
Imports System.Text
Imports [AS].Comum

Public Class clsFENRETEC_ArquivoSituacaoObraServicoEngenhariaRepository
    Inherits clsPC_RepositoryBase(Of clsFENRETEC_ListaArquivoSituacaoObraServicoEngenharia, clsFENRETEC_InfoArquivoSituacaoObraServicoEngenharia, clsFENRETEC_ArquivoSituacaoObraServicoEngenhariaRepository)

    Public Overrides Function MontaArquivo() As clsFENRETEC_ListaArquivoSituacaoObraServicoEngenharia

        Dim arquivo As New clsFENRETEC_ListaArquivoSituacaoObraServicoEngenharia()

        Using _q As New clsQuery(MontaSql(), Nothing)
            _q.Open(512)

            _q.Iterate(Sub()
                           Dim situacao As New clsFENRETEC_ArquivoSituacaoObraServicoEngenharia()
                           ' NUMERO_CONTRATO_ESFINGE is coalesced to an empty string in SQL, so a
                           ' contract without a complement falls back to the number/year form in
                           ' FormataNumeroContratoAditivoGeracao.
                           situacao.numeroContratoAditivo = clsFENRETEC_ArquivoService.FormataNumeroContratoAditivoGeracao(_q.Field("nrInstrumentoContratual").AsInteger, _q.Field("dtAnoInstrumentoContratual").AsShort, _q.Field("nrTermoAditivo").AsInteger, _q.Field("NUMERO_CONTRATO_ESFINGE").AsString)
                           situacao.tipoSituacaoObra = _q.Field("TIPO_SITUACAO").AsShort
                           ' A situation type of 0 is still added to the list but flagged, so the
                           ' list builder in clsFENRETEC_ArquivoService leaves it out of the
                           ' generated JSON.
                           situacao.IgnorarGeracaoItemLista = situacao.tipoSituacaoObra = 0

                           With situacao.DadosValidacao
                               .UgContrato = _q.Field("cdUnidadeGestora").AsShort
                               ' Passing String.Empty always yields the numero/ano form for the
                               ' process.
                               .Processo = clsFENRETEC_ArquivoService.FormataNumeroEditalGeracao(_q.Field("nrProcesso").AsInteger, _q.Field("dtAnoProcesso").AsShort, String.Empty)
                               .UgProcesso = _q.Field("cdUnidadeGestoraProcesso").AsShort
                               .NumeroTermoAditivo = _q.Field("nrTermoAditivo").AsInteger
                           End With

                           arquivo.Add(situacao)
                       End Sub)

        End Using

        Return arquivo
    End Function

    Protected Overrides Function MontaSql() As String
        Dim q As New StringBuilder()

        q.Clear()
        q.AppendLine("SELECT YEAR(S.DATA_SITUACAO) AS ANO_SITUACAO")
        q.AppendLine("     , MONTH(S.DATA_SITUACAO) AS MES_SITUACAO")
        q.AppendLine("     , S.ID_SITUACAO AS TIPO_SITUACAO")
        q.AppendLine("     , C.dtAnoInstrumentoContratual")
        q.AppendLine("     , C.nrInstrumentoContratual")
        q.AppendLine("     , C.cdUnidadeGestora")
        q.AppendLine("     , T.nrTermoAditivo")
        q.AppendLine("     , PL.dtAnoProcesso")
        q.AppendLine("     , PL.nrProcesso")
        q.AppendLine("     , PL.cdUnidadeGestora AS cdUnidadeGestoraProcesso")
        q.AppendLine("     , COALESCE(CC.NUMERO_CONTRATO_ESFINGE, '') AS NUMERO_CONTRATO_ESFINGE")
        q.AppendLine(String.Format("  FROM {0} S", InfoArquivo.NomeTabelaTemporariaSituacao))

        q.AppendLine(" INNER JOIN CONTRATO C")

        q.AppendLine("    ON C.PKID = S.ID_CONTRATO")
        q.AppendLine(" INNER JOIN INSTRUMENTOCONTRATUAL IC")
        q.AppendLine("    ON IC.ID = C.ID_INSTRUMENTOCONTRATUAL")
        ' The complement and the aditivo are LEFT JOINs, so situations without them are kept. The
        ' INNER JOIN to PROCESSOLICITATORIO, by contrast, drops any situation whose instrument has
        ' no process.
        q.AppendLine("  LEFT JOIN CONTRATO_COMPLEMENTO CC")
        q.AppendLine("    ON CC.ID_CONTRATO = C.PKID")
        q.AppendLine(" INNER JOIN PROCESSOLICITATORIO PL")
        q.AppendLine("    ON PL.PKID = IC.ID_PROCESSOLICITATORIO")

        q.AppendLine("  LEFT JOIN TERMOADITIVO T")
        q.AppendLine("    ON T.PKID = S.ID_TERMO_ADITIVO")

        ' Only rows of the temporary table whose DATA equals
        ' InfoArquivo.DataSituacaoObraServicoEngenharia, as written by clsSQL.DataToSQL, are read.
        q.AppendLine(String.Format(" WHERE S.DATA = {0}", clsSQL.DataToSQL(InfoArquivo.DataSituacaoObraServicoEngenharia)))

        Return q.ToString()
    End Function

#Region "Métodos Estáticos"

    ''' <summary>
    ''' The code is converted to Integer and concatenated straight into the WHERE clause as a
    ''' number; the single value read is returned as a string.
    ''' </summary>
    Friend Shared Function RetornaDescricaoSituacao(ByVal codigo As Int16) As String

        Dim _sql As New StringBuilder

        _sql.AppendLine("SELECT DESCRICAO_SITUACAO")
        _sql.AppendLine("  FROM SITUACAO_CONTRATO ")
        _sql.AppendLine(" WHERE PKID = " & CInt(codigo))

        Return clsSQL.LerValorAsString(_sql.ToString())
    End Function

#End Region

End Class
