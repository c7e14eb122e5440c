' Provides static data access for process purposes (FINALIDADE_PROCESSO) and their links to TCE
' purposes, plus fixed lists of purpose codes. Most queries are built with String.Format and
' scoped by the country and UF of modXLIB.glbPrefeitura. They run through clsSQL or clsQuery, and
' rows are mapped into the nested classes by column alias. The SQL builders are public, so one
' text can be both executed and checked: PossuiCodigoFinalidadeTceRelacionado and
' RetornaCodigoFinalidadeTce share the same query.
Imports System.Text
Imports [AS].Comum

Public Class clsFinalidadeProcessoRepository

    ''' <summary>
    ''' Finds the PKID of a TCE purpose by its code within the given country and UF. The code is
    ''' quoted by StringToSQL, and TOP 1 keeps a single row if a code repeats.
    ''' </summary>
    Public Shared Function RetornaIDFinalidadeProcessoTCE(ByVal cdPais As Short,
                                                          ByVal cdUF As Short,
                                                          ByVal cdFinalidadeProcesso As String) As Integer
        Return clsSQL.LerValorAsInteger(String.Format("SELECT TOP 1 PKID FROM FINALIDADE_PROCESSO_TCE WHERE CD_PAIS = {0} AND CD_UF = {1} AND CD_FINALIDADE_PROCESSO_TCE = {2} ORDER BY CD_UF ", cdPais, cdUF, clsSQL.StringToSQL(cdFinalidadeProcesso)))
    End Function

    ''' <summary>
    ''' True when the purpose, in the current country and UF, is joined to a TCE purpose. It reuses
    ''' the same SQL that RetornaCodigoFinalidadeTce reads, so both answers agree.
    ''' </summary>
    Public Shared Function PossuiCodigoFinalidadeTceRelacionado(cdFinalidadeProcesso As Short) As Boolean
        Return clsSQL.ConsultaTemRegistros(RetornaSqlCodigoFinalidadeTceRelacionado(cdFinalidadeProcesso))
    End Function

    ''' <summary>
    ''' List.Find yields the default enuUF value when no UF matches, and the comparison with Nothing
    ''' treats that as "not in the list".
    ''' </summary>
    Public Shared Function UtilizaRelacionamentoFinalidadeProcessoTce() As Boolean
        Return Not RetornaListaUnidadesFederativasUtilizamRelacionamentoTce.Find(Function(x) x.Equals(modXLIB.glbPrefeitura.UF)) = Nothing
    End Function

    Public Shared Function RetornaCodigoFinalidadeTce(cdFinalidadeProcesso As Short) As String
        Return clsSQL.LerValorAsString(RetornaSqlCodigoFinalidadeTceRelacionado(cdFinalidadeProcesso))
    End Function

    ''' <summary>
    ''' The country and UF filters sit in the join condition. Because the join is inner, a purpose
    ''' with no FK_FINALIDADE_PROCESSO_TCE produces no row. Example: code 3 ends the text with "AND
    ''' FP.CD_FINALIDADE_PROCESSO = 3".
    ''' </summary>
    Public Shared Function RetornaSqlCodigoFinalidadeTceRelacionado(cdFinalidadeProcesso As Short) As String
        Dim sbSQL As New StringBuilder

        sbSQL.AppendLine(" SELECT TOP 1 TCE.CD_FINALIDADE_PROCESSO_TCE ")
        sbSQL.AppendLine(" FROM FINALIDADE_PROCESSO FP ")
        sbSQL.AppendLine(" INNER JOIN FINALIDADE_PROCESSO_TCE TCE ON FP.FK_FINALIDADE_PROCESSO_TCE = TCE.PKID ")
        sbSQL.AppendLine(String.Format(" AND FP.CD_PAIS = {0} ", modXLIB.glbPrefeitura.cdPais))
        sbSQL.AppendLine(String.Format(" AND FP.CD_UF = {0} ", modXLIB.glbPrefeitura.cdUF))
        sbSQL.AppendLine(String.Format(" AND FP.CD_FINALIDADE_PROCESSO = {0}", cdFinalidadeProcesso))

        Return sbSQL.ToString()
    End Function

    ''' <summary>
    ''' Looks up the PKID of the purpose row for the enum member, written into the SQL as its
    ''' integer value, within the given country and UF.
    ''' </summary>
    Public Shared Function RetornaID(ByVal finalidade As modEnuProcessoLC.enuFinalidadeProcesso, ByVal codigoPais As Short, ByVal codigoUF As Short)
        Dim sbSQL As New StringBuilder()

        sbSQL.AppendLine("SELECT PKID FROM FINALIDADE_PROCESSO ")
        sbSQL.AppendLine(String.Format(" WHERE CD_FINALIDADE_PROCESSO = {0}", CInt(finalidade)))
        sbSQL.AppendLine(String.Format("   AND CD_PAIS = {0}", codigoPais))
        sbSQL.AppendLine(String.Format("   AND CD_UF = {0}", codigoUF))

        Return clsSQL.LerValorAsInteger(sbSQL.ToString)
    End Function

#Region "CLASSES"
    ''' <summary>
    ''' Holds one purpose as filled by CarregaFinalidade; each property name equals a column alias
    ''' in that query.
    ''' </summary>
    Public Class clsFinaldiade

        Public Property IdFinalidade As Int32
        Public Property CodigoFinalidade As Int32
        Public Property DescricaoFinalidade As String
        Public Property IdCategoriaProcessoPNCP As Int32
        Public Property CodigoTipoContratacaoCP As Int32
        Public Property IdFinalidadeTCE As Int32
        Public Property StatusFinalidade As Boolean

    End Class
#End Region

    ''' <summary>
    ''' Lists the purposes of the current country and UF that have a TCE link, with their TCE code.
    ''' The selected column names match the properties of clsRelacionamentoFinalidadeTce.
    ''' </summary>
    Public Shared Function RetornaSqlFinalidadeProcessoRelacionadaTCE() As String

        Dim sbSQL As New StringBuilder

        sbSQL.AppendLine(" SELECT FP.CD_FINALIDADE_PROCESSO, FP.DS_FINALIDADE_PROCESSO, CD_FINALIDADE_PROCESSO_TCE ")
        sbSQL.AppendLine(" FROM FINALIDADE_PROCESSO FP ")
        sbSQL.AppendLine(" INNER JOIN FINALIDADE_PROCESSO_TCE TCE ON FP.FK_FINALIDADE_PROCESSO_TCE = TCE.PKID ")
        sbSQL.AppendLine(String.Format(" AND FP.CD_PAIS = {0} ", modXLIB.glbPrefeitura.cdPais))
        sbSQL.AppendLine(String.Format(" AND FP.CD_UF = {0} ", modXLIB.glbPrefeitura.cdUF))

        Return sbSQL.ToString

    End Function

    ''' <summary>
    ''' Lists purposes with no TCE link, counting both a null and a 0 foreign key as unlinked. The
    ''' key is aliased as CD_FINALIDADE_PROCESSO_TCE so rows fit the same
    ''' clsRelacionamentoFinalidadeTce shape. Fragments use Append without line breaks, so each
    ''' starts with a space to keep the words apart.
    ''' </summary>
    Private Shared Function RetornaSqlFinalidadesNaoAssociadasTCE() As String

        Dim sbSQL As New StringBuilder

        sbSQL.Append(String.Empty)
        sbSQL.Append("  SELECT CD_FINALIDADE_PROCESSO, DS_FINALIDADE_PROCESSO, COALESCE(FK_FINALIDADE_PROCESSO_TCE, 0) AS CD_FINALIDADE_PROCESSO_TCE ")
        sbSQL.Append("  FROM FINALIDADE_PROCESSO ")
        sbSQL.Append(String.Format(" WHERE CD_PAIS = {0}", modXLIB.glbPrefeitura.cdPais))
        sbSQL.Append(String.Format("   AND CD_UF = {0}", modXLIB.glbPrefeitura.cdUF))
        sbSQL.Append("    AND COALESCE(FK_FINALIDADE_PROCESSO_TCE, 0) = 0 ")
        sbSQL.Append("  ORDER BY CD_FINALIDADE_PROCESSO ")

        Return sbSQL.ToString
    End Function

    ''' <summary>
    ''' Runs the unlinked-purposes query and materialises the rows into a list.
    ''' </summary>
    Public Shared Function RetornaListaFinalidadesProcessoNaoRelacionadasTCE() As List(Of clsRelacionamentoFinalidadeTce)

        Return clsSQL.EnumeraSql(Of clsRelacionamentoFinalidadeTce)(clsFinalidadeProcessoRepository.RetornaSqlFinalidadesNaoAssociadasTCE).ToList

    End Function

    Public Shared Function RetornaListaFinalidadeProcessoRelacionadaTCE() As List(Of clsRelacionamentoFinalidadeTce)

        Return clsSQL.EnumeraSql(Of clsRelacionamentoFinalidadeTce)(RetornaSqlFinalidadeProcessoRelacionadaTCE()).ToList

    End Function

    ''' <summary>
    ''' Row shape shared by both relation queries; property names equal the selected column names.
    ''' </summary>
    Public Class clsRelacionamentoFinalidadeTce

        Public Property CD_FINALIDADE_PROCESSO() As Short
        Public Property DS_FINALIDADE_PROCESSO() As String
        Public Property CD_FINALIDADE_PROCESSO_TCE() As String
    End Class

    ''' <summary>
    ''' These fixed code lists may overlap: code 1 is in both the desconto-tabela and compra lists,
    ''' and 17 is in both compra and servico.
    ''' </summary>
    Public Shared Function RetornaListaFinalidadesObrasServicosEngenharia() As List(Of Short)
        Return New List(Of Short) From {3, 4, 24, 25}
    End Function

    Public Shared Function RetornaListaFinalidadesConcessao() As List(Of Short)
        Return New List(Of Short) From {5, 16, 15}
    End Function

    Public Shared Function RetornaListaFinalidadesDescontoTabelaPreco() As List(Of Short)
        Return New List(Of Short) From {1, 2, 12, 13}
    End Function

    Public Shared Function RetornaListaFinalidadesModalidadeConcurso() As List(Of Short)
        Return New List(Of Short) From {8, 9, 10}
    End Function

    Public Shared Function RetornaListaFinalidadesAlienacaoBens() As List(Of Short)
        Return New List(Of Short) From {11, 18, 19}
    End Function

    Public Shared Function RetornaListaFinalidadesCompra() As List(Of Short)
        Return New List(Of Short) From {1, 12, 17, 14}
    End Function

    Public Shared Function RetornaListaFinalidadesServico() As List(Of Short)
        Return New List(Of Short) From {2, 17, 13, 20, 21}
    End Function

    ''' <summary>
    ''' Loads the TCE purposes of the current country and UF as Id/Descricao pairs into
    ''' clsFinalidadeTCE.
    ''' </summary>
    Public Shared Function CarregaListaFinalidadeTCE() As List(Of clsFinalidadeTCE)
        Dim SQLSelect As New StringBuilder

        SQLSelect.AppendLine("SELECT PKID as ID, DS_FINALIDADE_PROCESSO_TCE as Descricao FROM FINALIDADE_PROCESSO_TCE ")
        SQLSelect.AppendLine(String.Format("WHERE CD_PAIS = {0}", modXLIB.glbPrefeitura.cdPais))
        SQLSelect.AppendLine(String.Format(" AND CD_UF = {0}", modXLIB.glbPrefeitura.cdUF))

        Return clsSQL.EnumeraSql(Of clsFinalidadeTCE)(SQLSelect.ToString()).ToList()
    End Function

    ''' <summary>
    ''' Marks Id with AttributeCampoCombo(True) and Descricao with False, the same pattern as
    ''' clsFormaService.clsTipo.
    ''' </summary>
    Public Class clsFinalidadeTCE

        <Global.[AS].Comum.AttributeCampoCombo(True)>
        Public Property Id() As Int32
        <Global.[AS].Comum.AttributeCampoCombo(False)>
        Public Property Descricao() As String

    End Class

    ''' <summary>
    ''' Reads one purpose by code within the current country and UF. It returns Nothing when there
    ''' is no row; otherwise it maps the current row field by field using the aliases. The Using
    ''' block disposes the query on both return paths.
    ''' </summary>
    Public Shared Function CarregaFinalidade(ByVal codigo As Integer) As clsFinaldiade

        Using qFinalidade As New clsQuery()
            Dim retorno As clsFinaldiade

            With qFinalidade
                .Append("SELECT PKID AS IdFinalidade, ")
                .Append("       CD_FINALIDADE_PROCESSO AS CodigoFinalidade, ")
                .Append("       DS_FINALIDADE_PROCESSO AS DescricaoFinalidade, ")
                .Append("       ID_PNCP_CATEGORIA_PROCESSO AS IdCategoriaProcessoPNCP, ")
                .Append("       CODIGO_TIPO_CONTRATACAO_CP AS CodigoTipoContratacaoCP, ")
                .Append("       FK_FINALIDADE_PROCESSO_TCE AS IdFinalidadeTCE,")
                .Append("       FL_ATIVA AS StatusFinalidade ")
                .Append("   FROM FINALIDADE_PROCESSO FP")
                .Append(String.Format(" WHERE CD_FINALIDADE_PROCESSO = {0}", codigo))
                .Append(String.Format("   AND CD_PAIS = {0}", modXLIB.glbPrefeitura.cdPais))
                .Append(String.Format("   AND CD_UF = {0}", modXLIB.glbPrefeitura.cdUF))
                .Open()

                If .Empty Then
                    Return Nothing
                End If

                retorno = New clsFinaldiade With {.IdFinalidade = qFinalidade.Field("IdFinalidade").AsInteger,
                                                .CodigoFinalidade = qFinalidade.Field("CodigoFinalidade").AsInteger,
                                                .DescricaoFinalidade = qFinalidade.Field("DescricaoFinalidade").AsString,
                                                .IdCategoriaProcessoPNCP = qFinalidade.Field("IdCategoriaProcessoPNCP").AsInteger,
                                                .CodigoTipoContratacaoCP = qFinalidade.Field("CodigoTipoContratacaoCP").AsInteger,
                                                .IdFinalidadeTCE = qFinalidade.Field("IdFinalidadeTCE").AsInteger,
                                                .StatusFinalidade = qFinalidade.Field("StatusFinalidade").AsBoolean}
            End With

            Return retorno
        End Using
    End Function

    ''' <summary>
    ''' The null-conditional operator returns Nothing for an unknown code instead of throwing.
    ''' </summary>
    Public Shared Function RetornaDescricaoFinalidade(ByVal codigo As Short) As String
        Return CarregaFinalidade(codigo)?.DescricaoFinalidade
    End Function

    ''' <summary>
    ''' UtilizaRelacionamentoFinalidadeProcessoTce checks the municipality's UF against this list;
    ''' entries are written as integer casts to enuUF.
    ''' </summary>
    Public Shared Function RetornaListaUnidadesFederativasUtilizamRelacionamentoTce() As List(Of enuUF)
        Return New List(Of enuUF) From {CType(21, enuUF), CType(24, enuUF), CType(25, enuUF), CType(13, enuUF), CType(16, enuUF)}
    End Function

End Class
