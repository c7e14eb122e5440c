' Reads links between chart-of-accounts entries from PLANO_CONTA_RELACIONAMENTO, limited to links
' whose account is in force on a given date. GetSql builds a base query that joins each link to a
' derived table, EMENTARIO. For each account, EMENTARIO holds the vigência start and end reached
' through its occurrence, level, vigência and origin rows. ObterRegistrosPorVigenciaDoEmentario
' appends a date condition to that text and runs it through Dapper on the connection held by the
' base class. The appended clause starts with AND, so GetSql must keep ending inside its WHERE
' clause.
Imports System.Text
Imports Dapper
Imports Dapper.FluentMap
Imports Dapper.FluentMap.Mapping
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.Interfaces

Namespace Mapeamento.PPAMap

    ''' <summary>
    ''' Repository for links between chart-of-accounts entries (ID_PLANO_CONTA) and
    ''' ID_PLANO_CONTA_TORRAVO. It returns only links marked IN_BASE_ORIGEM = 'N'.
    ''' </summary>
    Friend Class PLANO_CONTA_RELACIONAMENTOdb
        Inherits EntityDb
        Implements IRepositoryPLANO_CONTA_RELACIONAMENTO

#Region " Construtores "

        ' Construtor padrão
        Public Sub New(locConnection As System.Data.IDbConnection)
            MyBase.New(locConnection)
        End Sub

#End Region

#Region "METODOS DA ITERFACE"

        ''' <summary>
        ''' The date is tested against the account's ementário vigência, not against the link's own
        ''' DATA_INICIO_VIGENCIA and DATA_FINAL_VIGENCIA, which are only returned as columns. An
        ''' account with several occurrences or vigências that match yields the link once per
        ''' matching EMENTARIO row.
        ''' </summary>
        Public Function ObterRegistrosPorVigenciaDoEmentario(parDataGeracao As Date) As IEnumerable(Of POCOEntities.PLANO_CONTA_RELACIONAMENTO) Implements IRepositoryPLANO_CONTA_RELACIONAMENTO.ObterRegistrosPorVigenciaDoEmentario
            ' Monta comando SQL
            Dim locSqlCommand As New StringBuilder
            locSqlCommand.AppendLine(Me.GetSql)
            ' The yyyy-MM-dd format keeps only the date part, so the time of parDataGeracao is
            ' ignored. For example, the 5th of March of year Y becomes 'Y-03-05', and BETWEEN
            ' keeps rows whose bounds include that day at either end.
            locSqlCommand.AppendLine(String.Format("   AND '{0}'                                         ", parDataGeracao.ToString("yyyy-MM-dd")))
            locSqlCommand.AppendLine("       between  EMENTARIO.DATA_INICIO_VIGENCIA_EMENTARIO                                 ")
            locSqlCommand.AppendLine("           and EMENTARIO.DATA_FINAL_VIGENCIA_EMENTARIO                                   ")

            Dim locSQLQuery As String = locSqlCommand.ToString

            ' Executa a consulta
            Return Me._Connection.Query(Of POCOEntities.PLANO_CONTA_RELACIONAMENTO)(locSQLQuery)

        End Function


        Friend Function GetSql() As String
            ' Instancia e inicializa objeto auxiliar para recuperar comando SQL
            Dim locStrSQL As New StringBuilder()
            locStrSQL.Clear()
            locStrSQL.AppendLine("                                                                                         ")
            locStrSQL.AppendLine("                                                                                         ")
            locStrSQL.AppendLine("  Select                                                                                 ")
            locStrSQL.AppendLine("         REL.ID                                                                          ")
            locStrSQL.AppendLine("       , REL.ID_PLANO_CONTA                                                              ")
            locStrSQL.AppendLine("       , REL.ID_PLANO_CONTA_TORRAVO                                                       ")
            locStrSQL.AppendLine("       , REL.DATA_INICIO_VIGENCIA                                                        ")
            locStrSQL.AppendLine("       , REL.DATA_FINAL_VIGENCIA                                                         ")
            locStrSQL.AppendLine("       , REL.DsHash                                                                      ")
            locStrSQL.AppendLine("       , EMENTARIO.DATA_INICIO_VIGENCIA_EMENTARIO                                        ")
            locStrSQL.AppendLine("       , EMENTARIO.DATA_FINAL_VIGENCIA_EMENTARIO                                         ")
            locStrSQL.AppendLine("    from                                                                                 ")
            locStrSQL.AppendLine("         PLANO_CONTA_RELACIONAMENTO REL                                                  ")
            ' The derived table applies no origin filter, so accounts of every origin can supply
            ' vigência dates.
            locStrSQL.AppendLine("  join (                                                                                 ")
            locStrSQL.AppendLine("           select                                                                        ")
            locStrSQL.AppendLine("                  N.ID                                                                   ")
            locStrSQL.AppendLine("                , NV.DATA_INICIO_VIGENCIA DATA_INICIO_VIGENCIA_EMENTARIO                 ")
            locStrSQL.AppendLine("                , NV.DATA_FINAL_VIGENCIA  DATA_FINAL_VIGENCIA_EMENTARIO                  ")
            locStrSQL.AppendLine("                                                                                         ")
            locStrSQL.AppendLine("                  FROM dbo.PLANO_CONTA N                                                 ")
            locStrSQL.AppendLine("            INNER JOIN dbo.PLANO_CONTA_OCORRENCIA NO1                                    ")
            locStrSQL.AppendLine("                    ON N.ID = NO1.ID_PLANO_CONTA                                         ")
            locStrSQL.AppendLine("            INNER JOIN dbo.PLANO_CONTA_NIVEL NN                                          ")
            locStrSQL.AppendLine("                    ON NN.ID = N.ID_PLANO_CONTA_NIVEL                                    ")
            locStrSQL.AppendLine("            INNER JOIN dbo.PLANO_CONTA_VIGENCIA NV                                       ")
            locStrSQL.AppendLine("                    ON NV.ID = NN.ID_PLANO_CONTA_VIGENCIA                                ")
            locStrSQL.AppendLine("            INNER JOIN dbo.PLANO_CONTA_ORIGEM Origem                                     ")
            locStrSQL.AppendLine("                    ON Origem.ID = NV.ID_PLANO_CONTA_ORIGEM                              ")
            ' EMENTARIO exposes the vigência bounds under names ending in _EMENTARIO. This keeps
            ' them apart from the link's own DATA_INICIO_VIGENCIA and DATA_FINAL_VIGENCIA in the
            ' outer select.
            locStrSQL.AppendLine("       )EMENTARIO                                                                        ")
            locStrSQL.AppendLine("    ON REL.ID_PLANO_CONTA = EMENTARIO.ID                                                 ")
            ' This must remain the last condition in the text, because
            ' ObterRegistrosPorVigenciaDoEmentario appends its AND clause directly after it.
            locStrSQL.AppendLine(" WHERE REL.IN_BASE_ORIGEM = 'N'                                                          ")
            locStrSQL.AppendLine("                                                                                         ")
            locStrSQL.AppendLine("                                                                                         ")

            ' Retorna instrução SQL
            Return locStrSQL.ToString()

        End Function

#End Region

    End Class

End Namespace
