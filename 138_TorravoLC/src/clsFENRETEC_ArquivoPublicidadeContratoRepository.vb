' Builds the list of contract publicity records by running the publicity query of
' clsFENRETEC_ArquivoPublicidadeRepository. Each result row becomes one record together with its
' validation data. The base repository supplies InfoArquivo, and MontaArquivo gets its statement
' from MontaSql.
Imports [AS].Comum
Imports LC.Resources

Partial Public Class clsFENRETEC_ArquivoPublicidadeContratoRepository
    Inherits clsPC_RepositoryBase(Of clsFENRETEC_ListaArquivoPublicidadeContrato, clsFENRETEC_InfoArquivoPublicidade, clsFENRETEC_ArquivoPublicidadeContratoRepository)

    ''' <summary>
    ''' Returns Nothing when InfoArquivo has no IdPublicacaoOrgao. The list is created only when
    ''' HasRecords is True, so a query with no rows also gives Nothing.
    ''' </summary>
    Public Overrides Function MontaArquivo() As clsFENRETEC_ListaArquivoPublicidadeContrato

        Dim listaArquivo As clsFENRETEC_ListaArquivoPublicidadeContrato

        If IsNothing(InfoArquivo.IdPublicacaoOrgao) Then Return Nothing

        Using rs As New clsQuery(MontaSql, Nothing)

            rs.Open("", -1)

            If rs.HasRecords Then
                listaArquivo = New clsFENRETEC_ListaArquivoPublicidadeContrato
            End If

            rs.Iterate(
            Sub()
                Dim arquivo As New clsFENRETEC_ArquivoPublicidadeContrato With
                {
                    .dataPublicacao = rs.Field("DATA_PUBLICACAO").AsDate,
                    .indicativoReaberturaPrazo = rs.Field("INDICATIVOREABERTURAPRAZO").AsString,
                    .nomeVeiculoComunicacao = rs.Field("NOMEVEICULOCOMUNICACAO").AsStringNullable,
                    .numeroSequencial = rs.Field("SEQUENCIA_TCE").AsInteger,
                    .tipoMeioComunicacao = clsFENRETEC_ArquivoPublicidadeRepository.RetornaCodigoOrgaoTCE(rs.Field("CDIDENTIFICADOR").AsInteger),
                    .urlPublicidade = rs.Field("URL").AsStringNullable
                }

                ' CDIDENTIFICADOR is converted through the shared repository into the
                ' communication-medium code and the URL-required flag. It is also kept unchanged
                ' here for validation.
                With arquivo.DadosValidacao
                    .CodigoIdentificador = rs.Field("CDIDENTIFICADOR").AsInteger
                    .CodigoFornecedor = rs.Field("CDFORNECEDOR").AsInteger
                    .NomeFuncionalidadePublicacao = Me.InfoArquivo.NomeFuncionalidadePublicacao
                    .UrlObrigatorio = clsFENRETEC_ArquivoPublicidadeRepository.RetornaOrgaoURLObrigatorio(rs.Field("CDIDENTIFICADOR").AsInteger)
                    .NomeTipoOrgaoOficialPublicacao = rs.Field("dsIdentificador").AsString
                End With

                listaArquivo.Add(arquivo)
            End Sub)

            Return listaArquivo

        End Using

    End Function

    Protected Overrides Function MontaSql() As String

        Return clsFENRETEC_ArquivoPublicidadeRepository.MontaSQLPublicidade(InfoArquivo)

    End Function

End Class
