' Builds the SQL and records for the person detail of the export. The Detalhamento10 helpers
' return SQL text for three things: work responsibles tied to contracts in the reference month,
' SICOM_PESSOA rows for a period and unit, and the periods in which a document number appears.
' GerarDetalhamento runs the period query and maps each row to a Detalhamento_10 record.
' Detalhamento99 supplies the empty record.
Imports [AS].Comum
Imports System.Text

Public Class clsRep_Arquivo_PESSOA

    Public Class Detalhamento10

        ''' <summary>
        ''' Returns SQL listing each responsible of a work under the base works query. That query
        ''' must define the aliases O, C and IC used by the joins and the WHERE clause below.
        ''' </summary>
        Public Shared Function _retornaSqlIntegrante(opcoesFiltro As clsObj_Sicom_Opcoes_Filtro) As String

            Dim SQL As New StringBuilder(String.Empty)

            SQL.AppendLine("SELECT DISTINCT P.cdIntegrante AS CodigoPessoa")
            SQL.AppendLine("     , P.nrCPF AS NumeroCpf")
            SQL.AppendLine("     , P.nmIntegrante AS NomePessoa")
            ' Takes the earliest DATA_INICIO across all of this person's responsibilities, not
            ' only the one that matched the filter.
            SQL.AppendLine("     , (SELECT TOP 1 RO.DATA_INICIO")
            SQL.AppendLine("          FROM RESPONSAVEL_OBRA RO")
            SQL.AppendLine("         WHERE RO.ID_RESPONSAVEL = P.PKID")
            SQL.AppendLine("         ORDER BY RO.DATA_INICIO) AS DataInicio")
            SQL.AppendLine(clsRep_Sicom_Modulo_Obras.RetornaSqlPadraoModuloObras)
            SQL.AppendLine(" INNER JOIN RESPONSAVEL_OBRA RO")
            SQL.AppendLine("    ON RO.ID_OBRA = O.ID")
            SQL.AppendLine(" INNER JOIN INTEGRANTE P ")
            SQL.AppendLine("    ON P.PKID = RO.ID_RESPONSAVEL")
            ' The LEFT joins keep works that have no TCE contract row; for those works the CC and
            ' TCL_TCE columns are NULL.
            SQL.AppendLine("  LEFT JOIN CONTRATO_TCE_MG CC")
            SQL.AppendLine("    ON CC.ID_CONTRATO = C.PKID")
            SQL.AppendLine("  LEFT JOIN TIPO_CADASTRO_LICITACAO_TCE TCL_TCE")
            SQL.AppendLine("    ON TCL_TCE.ID = CC.ID_TIPO_CADASTRO_LICITACAO_TCE")
            AppendLine(SQL, " WHERE IC.cdUnidadeGestora = {0}", opcoesFiltro.CodigoUnidadeGestora)
            AppendLine(SQL, "   AND ((CC.ANO_GERACAO_OBRAS = {0} AND CC.MES_GERACAO_OBRAS = {1} AND TCL_TCE.CODIGO = {2})", opcoesFiltro.AnoReferencia, opcoesFiltro.MesReferencia, 1S)
            ' A person also passes when the responsibility started in the reference month and that
            ' month is not earlier than the contract's generation month. With no contract row,
            ' COALESCE gives year 0, so any start qualifies. Example: reference month 6 and
            ' generation month 4 of the same year, with a start in month 6, passes since 6 >= 4;
            ' generation month 7 fails.
            AppendLine(SQL, "        OR (YEAR(RO.DATA_INICIO) = {0} AND MONTH(RO.DATA_INICIO) = {1} AND (YEAR(RO.DATA_INICIO) > COALESCE(CC.ANO_GERACAO_OBRAS, 0) OR (YEAR(RO.DATA_INICIO) = COALESCE(CC.ANO_GERACAO_OBRAS, 0) AND MONTH(RO.DATA_INICIO) >= COALESCE(CC.MES_GERACAO_OBRAS, 0)))))", opcoesFiltro.AnoReferencia, opcoesFiltro.MesReferencia)
            SQL.AppendLine(" ORDER BY P.nmIntegrante ")

            Return SQL.ToString
        End Function

        ''' <summary>
        ''' Reads only rows with FL_STATUS 1 for the given year, month and unit, sorted by name. The
        ''' columns are aliased to the names GerarDetalhamento reads.
        ''' </summary>
        Private Shared Function _retornaSqlPessoa(ByVal pExercicioReferencia As Short, _
                                                  ByVal pMesReferencia As Short, _
                                                  ByVal pCodigoUnidadeGestora As Short) As String
            Dim SQL As New StringBuilder(String.Empty)

            SQL.AppendLine(" SELECT P.NUMERO_DOCUMENTO AS NumeroCpf, P.NOME AS NomePessoa ")
            SQL.AppendLine(" FROM SICOM_PESSOA P ")
            SQL.AppendLine(String.Format(" WHERE EXERCICIO_REFERENCIA = {0}", pExercicioReferencia))
            SQL.AppendLine(String.Format("   AND MES_REFERENCIA = {0}", pMesReferencia))
            SQL.AppendLine(String.Format("   AND CODIGO_UNIDADE_GESTORA = {0}", pCodigoUnidadeGestora))
            SQL.AppendLine(String.Format("   AND FL_STATUS = {0}", 1S))
            SQL.AppendLine(" ORDER BY P.NOME ")

            Return SQL.ToString
        End Function

        ''' <summary>
        ''' Returns every year and month in which the document number was recorded for the unit,
        ''' with no status filter or ordering.
        ''' </summary>
        Public Shared Function _retornaSqlPessoa(ByVal pNumeroDocumento As Decimal, _
                                          ByVal pCodigoUnidadeGestora As Short) As String
            Dim SQL As New StringBuilder(String.Empty)

            SQL.AppendLine(" SELECT EXERCICIO_REFERENCIA, MES_REFERENCIA ")
            SQL.AppendLine(" FROM SICOM_PESSOA ")
            SQL.AppendLine(String.Format(" WHERE NUMERO_DOCUMENTO = {0}", pNumeroDocumento))
            SQL.AppendLine(String.Format("   AND CODIGO_UNIDADE_GESTORA = {0}", pCodigoUnidadeGestora))

            Return SQL.ToString
        End Function
        ''' <summary>
        ''' Returns an empty list when the query yields no rows; otherwise it returns one record per
        ''' row, in name order.
        ''' </summary>
        Public Function GerarDetalhamento(pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro, _
                                          pSicomModuloEdital As clsObj_Sicom_Modulo_Edital) As List(Of clsObj_Arquivo_PESSOA.Detalhamento_10)

            Dim objDetalhamento As clsObj_Arquivo_PESSOA.Detalhamento_10
            Dim _lstDetalhe As New List(Of clsObj_Arquivo_PESSOA.Detalhamento_10)

            Using objQuery As New clsQuery

                objQuery.Open(_retornaSqlPessoa(pOpcoesFiltro.AnoReferencia, _
                                                pOpcoesFiltro.MesReferencia, _
                                                pOpcoesFiltro.CodigoUnidadeGestora))

                If Not objQuery.EOF Then
                    Do While Not objQuery.EOF

                        objDetalhamento = New clsObj_Arquivo_PESSOA.Detalhamento_10

                        With objDetalhamento
                            .SicomModulo = pSicomModuloEdital
                            .nroDocumento = objQuery.Field("NumeroCpf").AsString
                            .nomePessoaFisica = objQuery.Field("NomePessoa").AsString
                            ' Every record gets tipoCadastro 1 and an empty justification,
                            ' whatever the source row holds.
                            .tipoCadastro = 1
                            .justificativaAlteracao = String.Empty
                        End With
                        _lstDetalhe.Add(objDetalhamento)
                        objQuery.MoveNext()
                    Loop
                End If
            End Using

            Return _lstDetalhe
        End Function
    End Class

    Public Class Detalhamento99

        ''' <summary>
        ''' Returns a new Detalhamento_99 with no fields set.
        ''' </summary>
        Public Function GerarDetalhamento() As clsObj_Arquivo_PESSOA.Detalhamento_99

            Dim objDetalhamento As New clsObj_Arquivo_PESSOA.Detalhamento_99

            Return objDetalhamento

        End Function

    End Class

End Class
