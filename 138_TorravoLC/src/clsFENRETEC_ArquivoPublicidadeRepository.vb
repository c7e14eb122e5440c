' Loads the rows for one organ publication and turns each into a publicity entry. MontaSql
' delegates to the shared MontaSQLPublicidade, which picks the linking column from the publication
' type. MontaArquivo maps every row: it converts the organ-type identifier with
' RetornaCodigoOrgaoTCE and fills the validation data using RetornaOrgaoURLObrigatorio and
' RetornaTipoAssuntoPublicacao. The SQL builder and the three helpers are Shared and depend only
' on their arguments.
Imports System.Text
Imports [AS].Comum
Imports VBLibrary

Public Class clsFENRETEC_ArquivoPublicidadeRepository
    Inherits clsPC_RepositoryBase(Of clsFENRETEC_ListaArquivoPublicidade, clsFENRETEC_InfoArquivoPublicidade, clsFENRETEC_ArquivoPublicidadeRepository)

    Public Overrides Function MontaArquivo() As clsFENRETEC_ListaArquivoPublicidade
        Dim lista As New clsFENRETEC_ListaArquivoPublicidade

        Using qry As New clsQuery(Me.MontaSql(), Nothing)
            qry.Open()

            qry.Iterate(
                Sub()
                    ' CDIDENTIFICADOR is read three times: converted for the file, copied raw into
                    ' DadosValidacao, and used to decide whether a URL is required.
                    Dim publicidade As New clsFENRETEC_ArquivoPublicidade() With {
                        .dataPublicacao = qry.Field("DATA_PUBLICACAO").AsDate,
                        .indicativoReaberturaPrazo = qry.Field("INDICATIVOREABERTURAPRAZO").AsString,
                        .nomeVeiculoComunicacao = qry.Field("NOMEVEICULOCOMUNICACAO").AsStringNullable,
                        .numeroSequencial = qry.Field("SEQUENCIA_TCE").AsInteger,
                        .tipoMeioComunicacao = RetornaCodigoOrgaoTCE(qry.Field("CDIDENTIFICADOR").AsInteger),
                        .url = qry.Field("URL").AsStringNullable
                    }

                    With publicidade.DadosValidacao
                        .CodigoIdentificador = qry.Field("CDIDENTIFICADOR").AsInteger
                        .CodigoFornecedor = qry.Field("CDFORNECEDOR").AsInteger
                        .NomeFuncionalidadePublicacao = Me.InfoArquivo.NomeFuncionalidadePublicacao
                        .UrlObrigatorio = RetornaOrgaoURLObrigatorio(qry.Field("CDIDENTIFICADOR").AsInteger)
                        .NomeTipoOrgaoOficialPublicacao = qry.Field("dsIdentificador").AsString
                        .TipoAssuntoPublicacao = RetornaTipoAssuntoPublicacao(Me.InfoArquivo.TipoPublicacao)
                    End With

                    lista.Add(publicidade)
                End Sub)
        End Using

        Return lista
    End Function

    Protected Overrides Function MontaSql() As String
        Return MontaSQLPublicidade(Me.InfoArquivo)
    End Function

    ''' <summary>
    ''' Being Shared, this builds the query from any clsFENRETEC_InfoArquivoPublicidade without a
    ''' repository instance. The type filter sits in the TIPO_PUBLICACAO join condition. The WHERE
    ''' clause ties the publication to IdLigacao through the column chosen below, and to one
    ''' PUBLICACAO_ORGAO row through IdPublicacaoOrgao.
    ''' </summary>
    Public Shared Function MontaSQLPublicidade(infoArquivo As clsFENRETEC_InfoArquivoPublicidade) As String
        Dim sql As New StringBuilder

        sql.Clear()
        sql.AppendLine("SELECT PO.DATA_PUBLICACAO")
        sql.AppendLine("     , OOP.DTVIGENCIA")
        sql.AppendLine("     , OOP.CDFORNECEDOR")
        ' The vehicle name is the supplier's trade name. It falls back to the organ-type
        ' description when the trade name is NULL or empty, which includes the case where no
        ' supplier row joins.
        sql.AppendLine("     , CASE WHEN LEN(COALESCE(F.NMFANTASIA, '')) <= 0 THEN")
        sql.AppendLine("         TOOP.DSIDENTIFICADOR")
        sql.AppendLine("       ELSE F.NMFANTASIA")
        sql.AppendLine("       END AS NOMEVEICULOCOMUNICACAO")
        sql.AppendLine("     , TOOP.CDIDENTIFICADOR")
        sql.AppendLine("     , 'N' AS INDICATIVOREABERTURAPRAZO")
        sql.AppendLine("     , TOOP.dsIdentificador")
        sql.AppendLine("     , PO.URL")
        sql.AppendLine("     , PO.SEQUENCIA_TCE")
        sql.AppendLine("  FROM PUBLICACAO_ORGAO AS PO")
        sql.AppendLine(" INNER JOIN PUBLICACAO AS P")
        sql.AppendLine("    ON P.ID = PO.ID_PUBLICACAO")
        sql.AppendLine(" INNER JOIN TIPO_PUBLICACAO AS T")
        sql.AppendLine("    ON T.ID = P.ID_TIPO_PUBLICACAO")
        sql.AppendLine($"   AND T.CODIGO = {CType(infoArquivo.TipoPublicacao, Short)}")
        ' OOP is a LEFT JOIN, so an organ publication without an official organ still appears.
        ' TOOP is an INNER JOIN, so a row without an organ type is dropped.
        sql.AppendLine("  LEFT JOIN ORGAOOFICIALPUBLICACAO AS OOP")
        sql.AppendLine("    ON OOP.ID = PO.ID_ORGAOOFICIALPUBLICACAO")
        sql.AppendLine(" INNER JOIN TIPOORGAOOFICIALPUBLICACAO AS TOOP")
        sql.AppendLine("    ON TOOP.PKID = PO.ID_TIPOORGAOOFICIALPUBLICACAO")
        sql.AppendLine("  LEFT JOIN FORNECEDOR AS F")
        sql.AppendLine("    ON F.CDFORNECEDOR = OOP.CDFORNECEDOR")

        Dim idLigacao As String
        ' Processo and Homologacao link by process, and Contrato and CartaContrato link by
        ' contractual instrument. TermoAditivo and TermoAditivoAta each link by their own
        ' amendment column.
        Select Case infoArquivo.TipoPublicacao
            Case enuTipoPublicacao.Processo, enuTipoPublicacao.Homologacao
                idLigacao = "ID_PROCESSO_LICITATORIO"
            Case enuTipoPublicacao.Contrato, enuTipoPublicacao.CartaContrato
                idLigacao = "ID_INSTRUMENTO_CONTRATUAL"
            Case enuTipoPublicacao.TermoAditivo
                idLigacao = "ID_TERMO_ADITIVO"
            Case enuTipoPublicacao.TermoAditivoAta
                idLigacao = "ID_TERMO_ADITIVO_ATA"
        End Select

        sql.AppendLine($" WHERE P.{idLigacao} = {infoArquivo.IdLigacao}")

        If infoArquivo.TipoPublicacao = enuTipoPublicacao.Processo Or
            infoArquivo.TipoPublicacao = enuTipoPublicacao.Homologacao Then
            sql.AppendLine($" AND T.CODIGO = {CType(infoArquivo.TipoPublicacao, Short)}")
        End If
        sql.AppendLine($"   AND PO.ID = {infoArquivo.IdPublicacaoOrgao}")
        sql.AppendLine("  ORDER BY TOOP.CDIDENTIFICADOR")

        Return sql.ToString
    End Function

    ''' <summary>
    ''' Maps the organ-type identifier to the output code through a fixed table. For example,
    ''' identifier 3 yields 11 and identifier 5 yields 1. Identifiers without a case, such as 10, 14
    ''' or 15, keep the initial value 0.
    ''' </summary>
    Public Shared Function RetornaCodigoOrgaoTCE(cdIdentificador As Integer) As Byte
        Dim codigoOrgao As Byte = 0

        Select Case cdIdentificador
            Case 1
                codigoOrgao = 5
            Case 2
                codigoOrgao = 6
            Case 3
                codigoOrgao = 11
            Case 4
                codigoOrgao = 9
            Case 5
                codigoOrgao = 1
            Case 6
                codigoOrgao = 2
            Case 7
                codigoOrgao = 3
            Case 8
                codigoOrgao = 4
            Case 9
                codigoOrgao = 8
            Case 11
                codigoOrgao = 7
            Case 12
                codigoOrgao = 10
            Case 13
                codigoOrgao = 12
            Case 16
                codigoOrgao = 13
        End Select
        Return codigoOrgao

    End Function

    ''' <summary>
    ''' True only for identifiers 1, 2, 3, 4, 11, 12 and 13. Every other identifier makes the URL
    ''' optional, including identifiers that RetornaCodigoOrgaoTCE does map, such as 5 through 9.
    ''' </summary>
    Public Shared Function RetornaOrgaoURLObrigatorio(cdIdentificador As Integer) As Boolean
        Return cdIdentificador = 1 OrElse cdIdentificador = 2 OrElse
               cdIdentificador = 11 OrElse cdIdentificador = 4 OrElse
               cdIdentificador = 12 OrElse cdIdentificador = 3 OrElse
               cdIdentificador = 13
    End Function


    ''' <summary>
    ''' Only Homologacao gets its own subject; Processo and every other type fall to
    ''' PUBLICACAO_PROCESSO.
    ''' </summary>
    Public Shared Function RetornaTipoAssuntoPublicacao(TipoPublicacao As enuTipoPublicacao) As clsESfingeEnumerator.enuAssuntoTCE
        Select Case TipoPublicacao
            Case enuTipoPublicacao.Processo
                Return clsESfingeEnumerator.enuAssuntoTCE.PUBLICACAO_PROCESSO
            Case enuTipoPublicacao.Homologacao
                Return clsESfingeEnumerator.enuAssuntoTCE.NOVA_PUBLICACAO_HOMOLOGACAO
            Case Else
                Return clsESfingeEnumerator.enuAssuntoTCE.PUBLICACAO_PROCESSO
        End Select

    End Function
End Class
