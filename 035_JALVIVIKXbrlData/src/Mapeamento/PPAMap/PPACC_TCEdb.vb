' Builds the list of PPACC_TCE accounts as they stood at a reference date, each carrying the
' common elements linked to it. GetAllByDataReferencia runs the SQL from GetSqlByDataReferencia.
' It then loads the element links through PPACC_TCE_Elementosdb and the common-element catalogue
' through PPAElementoComumdb, all on the same connection, and joins the three in memory. The
' interface GetAll and GetSql reuse the dated versions with DateTime.MaxValue, which turns the
' filter into "latest version of each account". Only accounts with idTipo = 2 are selected.
Imports System.Collections.Generic
Imports System.Data
Imports System.Linq
Imports System.Text
Imports Dapper
Imports Dapper.FluentMap.Mapping
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.Interfaces
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities

Namespace Mapeamento.PPAMap

	Public Class PPACC_TCEdb

		Inherits EntityDb
		Implements IRepositoryPPACC_TCE

		Public Sub New(parConnection As IDbConnection)
			MyBase.New(parConnection)
		End Sub

#Region " IRepositoryPPACC_TCE "
		''' <summary>
		''' This is a private, explicit implementation, reachable only through IRepositoryPPACC_TCE.
		''' DateTime.MaxValue is written into the SQL as 9999-12-31, so no version is excluded by
		''' date.
		''' </summary>
		Private Function IRepositoryPPACC_TCE_GetAll() As IEnumerable(Of PPACC_TCE) Implements IRepositoryPPACC_TCE.GetAll
			Return GetAllByDataReferencia(DateTime.MaxValue)
		End Function

		Public Function GetAllByDataReferencia(ByVal dtReferencia As DateTime) As IEnumerable(Of PPACC_TCE) Implements IRepositoryPPACC_TCE.GetAllByDataReferencia
			Dim sql As String = GetSqlByDataReferencia(dtReferencia)

			' Keys the accounts by CdContaCorrenteTCE so element links can be attached by account
			' code. ToDictionary throws if the query returns two rows for one account, which
			' happens when two idTipo 2 versions share the same latest dtAlteracao.
			Dim dicContas As Dictionary(Of Integer, PPACC_TCE) = _Connection.Query(Of PPACC_TCE)(sql).ToDictionary(Function(k) k.CdContaCorrenteTCE)

			' The element links are taken at the same reference date as the accounts. That query
			' has no idTipo filter, so it can return account codes that are absent from dicContas.
			Dim elementos As List(Of PPACC_TCE_Elementos) = New PPACC_TCE_Elementosdb(_Connection).GetPorExercicio(dtReferencia).ToList()

			' Every common element is loaded once and indexed by IdElementoComum, so each link
			' below becomes a dictionary lookup rather than a query per row.
			Dim euemCum As Dictionary(Of Integer, PPAElementoComum) = New PPAElementoComumdb(_Connection).GetAll().ToDictionary(Function(k) k.IdElementoComum)

			For Each item In elementos
				Dim idc = item.CdContaCorrenteTCE
				' Links whose account was not selected (another idTipo, or first version after the
				' reference) are skipped silently. The euemCum lookup is not checked first, so a
				' link naming an IdElementoComum missing from PPAElementoComum raises
				' KeyNotFoundException.
				If dicContas.ContainsKey(idc) Then
					' The common element is added to the account object held in dicContas, keyed
					' by its own IdElementoComum, so the change shows up in the values returned
					' below.
					dicContas(idc).PPAElementoComum.Add(item.IdElementoComum, euemCum(item.IdElementoComum))
				End If
			Next

			' Accounts with no element links are still returned.
			Return dicContas.Values
		End Function
#End Region

#Region "SQL"

		''' <summary>
		''' Serves the interface GetAll path. With DateTime.MaxValue every version qualifies, so
		''' this selects the latest idTipo 2 version of each account.
		''' </summary>
		Friend Function GetSql() As String
			Return GetSqlByDataReferencia(DateTime.MaxValue)
		End Function

		''' <summary>
		''' The inner grouped query finds, for each account, the latest dtAlteracao among idTipo 2
		''' rows dated on or before the reference. Joining back on account and that date recovers
		''' the full row. Example: versions d1 and d3, both idTipo 2, with a reference at d2 yield
		''' the d1 row.
		''' </summary>
		Friend Function GetSqlByDataReferencia(parDtReferencia As DateTime) As String
			Dim locSql As New StringBuilder

			locSql.Clear()
			locSql.AppendLine("                                                                                              ")
			locSql.AppendLine("    Select                                                                                    ")
			locSql.AppendLine("          idSituacao                                                                          ")
			locSql.AppendLine("        , idTipo                                                                              ")
			locSql.AppendLine("        , cdContaCorrenteTCE                                                                  ")
			locSql.AppendLine("        , idAssunto                                                                           ")
			locSql.AppendLine("        , dtAlteracao                                                                         ")
			locSql.AppendLine("        , dsIdentificador                                                                     ")
			locSql.AppendLine("        , dsDescricao                                                                         ")
			locSql.AppendLine("        , dsFuncao                                                                            ")
			locSql.AppendLine("        , cdProtocoloIdentificacao                                                            ")
			locSql.AppendLine("        , idInversaoSaldoCorrente                                                             ")
			locSql.AppendLine("        , flagiIdInversaoSaldoCorrente                                                        ")
			locSql.AppendLine("        from                                                                                  ")
			locSql.AppendLine("             (                                                                                ")
			locSql.AppendLine("                 select                                                                       ")
			locSql.AppendLine("                        e.idSituacao                                                          ")
			locSql.AppendLine("                      , e.idTipo                                                              ")
			locSql.AppendLine("                      , e.cdContaCorrenteTCE                                                  ")
			locSql.AppendLine("                      , e.idAssunto                                                           ")
			locSql.AppendLine("                      , e.dtAlteracao                                                         ")
			locSql.AppendLine("                      , e.dsIdentificador                                                     ")
			locSql.AppendLine("                      , e.dsDescricao                                                         ")
			locSql.AppendLine("                      , e.dsFuncao                                                            ")
			locSql.AppendLine("                      , e.cdProtocoloIdentificacao                                            ")
			locSql.AppendLine("                      , e.idInversaoSaldoCorrente                                             ")
			locSql.AppendLine("                      , e.flagiIdInversaoSaldoCorrente                                        ")
			locSql.AppendLine("                   from                                                                       ")
			locSql.AppendLine("                        PPACC_TCE E with (nolock)                                             ")
			locSql.AppendLine("                   join                                                                       ")
			locSql.AppendLine("                        (                                                                     ")
			locSql.AppendLine("                              select                                                          ")
			locSql.AppendLine("                                     cdContaCorrenteTCE                                       ")
			locSql.AppendLine("                                   , max(dtAlteracao) ultimaDtAlteracao                       ")
			locSql.AppendLine("                                from                                                          ")
			locSql.AppendLine("                                     PPACC_TCE with (nolock)                                  ")
			locSql.AppendLine("                               where 1=1                                                      ")
			' Only the date part of the reference is written, as yyyy-MM-dd.
			locSql.AppendLine($"                                 and dtAlteracao <= '{parDtReferencia.ToString("yyyy-MM-dd")}'  ")
			locSql.AppendLine("                                 and idTipo = 2                                               ")
			locSql.AppendLine("                            group by                                                          ")
			locSql.AppendLine("                                     cdContaCorrenteTCE                                       ")
			locSql.AppendLine("                        )UltimaAlteracao                                                      ")
			locSql.AppendLine("                     on e.cdContaCorrenteTCE = UltimaAlteracao.cdContaCorrenteTCE             ")
			locSql.AppendLine("                    and e.dtAlteracao        = UltimaAlteracao.ultimaDtAlteracao              ")
			locSql.AppendLine("                  where 1=1                                                                   ")
			' The idTipo filter is repeated on the outer rows because the join matches on account
			' and date only. Without it, a row of another idTipo sharing that account and date
			' would also be returned.
			locSql.AppendLine("                    and e.idTipo = 2                                                          ")
			locSql.AppendLine("             )PPACC_TCE                                                                       ")

			Return locSql.ToString
		End Function

#End Region

	End Class

End Namespace
