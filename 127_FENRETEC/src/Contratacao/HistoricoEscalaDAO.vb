' Reads schedule history rows whose history date falls within a period. Open unpacks two dates
' from Params (indexes 0 and 1) and passes them to ObterHistoricoEscalas, which queries the "GP"
' database through Dapper.
Imports Torravo.AdmDados.Common.DAO
Imports System.Data.SqlClient
Imports Dapper

Namespace Contratacao
Public Class HistoricoEscalaDAO
    Inherits AbstractDAO(Of HistoricoEscala)

    Public Overrides Function Open(Optional Params As Object = Nothing) As System.Collections.Generic.List(Of HistoricoEscala)
        Dim dtInicio As DateTime
        Dim dtFim As DateTime

        dtInicio = Params(0)
        dtFim = Params(1)

        Dim registros As New List(Of HistoricoEscala)
        Return ObterHistoricoEscalas(dtInicio, dtFim)

    End Function


    ''' <summary>
    ''' Both dates are formatted by Utils.BuscarStringDataSQL and placed inside the inclusive
    ''' BETWEEN. All schedules in the period are returned, with no filter on CdEscala.
    ''' </summary>
    Public Function ObterHistoricoEscalas(ByVal DtInicio As DateTime, ByVal DtFim As DateTime) As List(Of HistoricoEscala)

        Dim Retorno As New List(Of HistoricoEscala)
        Dim sDtInicio As String = Utils.BuscarStringDataSQL(DtInicio)
        Dim sDtFim As String = Utils.BuscarStringDataSQL(DtFim)

        ' Keeps a row only when its dtHistorico equals its dtEscala or when dtEscala holds the
        ' 1900-01-01 value. Results are ordered newest dtHistorico first, with ties broken by
        ' dtEscala descending.
        Dim Sql As String = "
                        SELECT 
                              H.CdEscala		as CdEscala
                            , H.dtHistorico     as DtHistorico
                            , H.dtEscala	    as DtEscala
                            , H.DsEscala	    as DsEscala
                            , H.NrDias		    as NrDias
                            , H.nrHorasDia	    as NrHorasDia
                        FROM ESCALA_Historico H 
                        WHERE 
                            H.dtHistorico BETWEEN '" & sDtInicio & "' AND '" & sDtFim & "'
                            AND ((H.dtHistorico = H.dtEscala) OR (H.dtEscala = '1900-01-01')) -- exclui registros que estão sendo gravados errado (Moreira identificou)
                            --CdEscala = 3 and -- Não pega direto, faz um Linq depois                        
                            ORDER BY H.dtHistorico DESC, H.dtEscala desc
                        "

        Using DB As New SqlConnection(Utils.ObterStringConexaoParaDapper(Me.GetConnection("GP")))
            Retorno = DB.Query(Of HistoricoEscala)(Sql)
        End Using

        Return Retorno

    End Function


End Class
End Namespace
