' Reads configuration rows of a standardized entry from the PPA database. They can be read either
' for an exact validity date or for the validity in force on a movement date. Both methods
' concatenate the entry id and a formatted date into SQL and turn the enumerated rows into a list.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Public Class LancamentoPadronizadoDAO : Implements ILancamentoPadronizadoDAO

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Matches dtVigencia exactly, so a date that is not itself a validity start yields an empty
    ''' collection rather than the validity in force on that date.
    ''' </summary>
    Public Function ObterConfiguracoes(
            parIdLancamento As Integer,
            pardtVigencia As Date,
            parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of PPALancamentoPadronizadoConfiguracoes) Implements ILancamentoPadronizadoDAO.ObterConfiguracoes

        Return supEnumeraSQL(Of PPALancamentoPadronizadoConfiguracoes)(
            " SELECT * FROM PPALancamentoPadronizadoConfiguracoes" &
            " WHERE idLancamento = " & parIdLancamento &
            "   AND dtVigencia = " & FormatacaoStrings.fugAjustaConsultaSQLComData(pardtVigencia),
            Aplicacao.tpOrigemArquitetura.PPA, parDataBasePPA).ToList

    End Function

    ''' <summary>
    ''' Takes the latest header validity on or before the movement date and returns that validity's
    ''' configurations, provided the header has idSituacao 0. For example, validities on days 1 and
    ''' 15 with a movement on day 10 select day 1. The MAX ignores idSituacao, so if that latest
    ''' header has another situation the result is empty instead of an earlier validity.
    ''' </summary>
    Public Function ObterConfiguracoesVigencia(
            parIdLancamento As Integer,
            pardtMovimento As Date,
            parDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of PPALancamentoPadronizadoConfiguracoes) Implements ILancamentoPadronizadoDAO.ObterConfiguracoesVigencia

        Return supEnumeraSQL(Of PPALancamentoPadronizadoConfiguracoes)(
            "" &
                "SELECT * FROM PPALancamentoPadronizadoConfiguracoes A" &
                " INNER JOIN PPALancamentoPadronizado B ON A.dtVigencia = B.dtVigencia AND A.idLancamento = B.idLancamento" &
                " WHERE B.idSituacao = 0" &
                "   AND B.idLancamento = " & parIdLancamento &
                "   AND B.dtVigencia = (SELECT MAX(dtVigencia) FROM PPALancamentoPadronizado Vigencia" &
                "                        WHERE Vigencia.dtVigencia <= " & FormatacaoStrings.fugAjustaConsultaSQLComData(pardtMovimento) &
                "                          AND Vigencia.idLancamento = B.idLancamento)",
            Aplicacao.tpOrigemArquitetura.PPA, parDataBasePPA).ToList

    End Function

End Class
