' Loads UnidadeGestora rows, filtered by the code in Params(0) when one is given. A row is
' returned only if it passes the rules on idTipoInstituicao and idPrestacaoContas and a second
' query confirms the code or its group. isAdmDireta picks which confirming query to use,
' getInUnidadeGestora supplies the group list and validaUnidadeGestora runs the query. Problems
' are reported through MsgBox, not through exceptions.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Globalization
Imports Torravo.AdmDados.Common.DAO
Imports Torravo.AdmDados.Common.Model
Imports System.Windows.Forms


Public Class UnidadeGestoraDao
    Inherits AbstractDAO(Of UnidadeGestora)

    Public Overrides Function Open(Optional ByVal Params As Object = Nothing) As List(Of UnidadeGestora)

        Dim strQueryValida As String = "SELECT idTipoInstituicao FROM UnidadeGestora "
        ' Every column is cast to varchar so each one is read as a string. UGEnvio is
        ' cdUnidadeGestoraTCE, except for code 9999, which takes it from the row with code 0.
        Dim sql As String = "SELECT cast(cdUnidadeGestora AS VARCHAR) cdUnidadeGestora ,cast(idPrestacaoContas as varchar) idPrestacaoContas ,cast(dsUnidadeGestora AS VARCHAR) dsUnidadeGestora ,cast(idFormaContabilizacao AS VARCHAR) idFormaContabilizacao ,cast(idTipoInstituicao AS VARCHAR) idTipoInstituicao ,cast(TC_nrRegistro AS VARCHAR) TC_nrRegistro ,cast(idRPPS AS VARCHAR) idRPPS ,case when cdUnidadeGestora = 9999 then (select cast(cdUnidadeGestoraTCE as varchar) from UnidadeGestora where cdUnidadeGestora = 0) else cast(cdUnidadeGestoraTCE as varchar) end as UGEnvio FROM UnidadeGestora "

        If Params(0) <> Nothing Then
            ' CodigoNumerico parses the code to Long first, so " 0042 " is spliced in as 42 and
            ' non-numeric text throws before any query runs.
            sql += " where cdUnidadeGestora = " & CodigoNumerico(Params(0))
        End If

        Dim contador As Boolean = False
        Dim list As New List(Of UnidadeGestora)

        Dim reader As SqlDataReader
        reader = Find(sql, "CPE")
        While reader.Read

            contador = True

            Dim UnidadeGestora As New UnidadeGestora

            UnidadeGestora.codigoUnidadeGestora = reader.GetString("cdUnidadeGestora")
            UnidadeGestora.dsUnidadeGestora = reader.GetString("dsUnidadeGestora")
            UnidadeGestora.idFormaContabilizacao = reader.GetString("idFormaContabilizacao")
            UnidadeGestora.idPrestacaoContas = reader.GetString("idPrestacaoContas")
            UnidadeGestora.idRPPS = reader.GetString("idRPPS")
            UnidadeGestora.idTipoInstituicao = reader.GetString("idTipoInstituicao")
            UnidadeGestora.TC_nrRegistro = reader.GetString("TC_nrRegistro")
            UnidadeGestora.UGEnvio = reader.GetString("UGEnvio")


            ' For idTipoInstituicao 1, prestação 1 is accepted only when the requested code is
            ' 9999, and prestação 2 only with idFormaContabilizacao 1. Otherwise the row is
            ' skipped after a message.
            If UnidadeGestora.idTipoInstituicao = "1" Then
                If UnidadeGestora.idPrestacaoContas = "1" Then
                    If Params(0) <> "9999" Then
                        MsgBox("A prestação de contas desta Unidade Gestora deve ser consolidada.", MsgBoxStyle.Information, "Mensagem")
                        Continue While
                    End If
                ElseIf UnidadeGestora.idPrestacaoContas = "2" And UnidadeGestora.idFormaContabilizacao <> "1" Then
                    MsgBox("A prestação de contas desta Unidade Gestora deve ser descentralizada.", MsgBoxStyle.Information, "Mensagem")
                    Continue While
                End If
            End If

            ' When isAdmDireta holds or the code is 9999, only that exact code is checked.
            ' Otherwise the code is treated as a group and matched against the IN list from
            ' getInUnidadeGestora.
            If isAdmDireta(Params(0)) = True Or Params(0) = "9999" Then

                strQueryValida &= " where cdUnidadeGestora = " & CodigoNumerico(Params(0))
            Else
                strQueryValida &= " where cdUnidadeGestora in " & getInUnidadeGestora(Params(0))
            End If
            If validaUnidadeGestora(strQueryValida) Then
                list.Add(UnidadeGestora)

            End If


        End While
        ' This message appears only when the query returned no rows at all; rows skipped by the
        ' rules above do not trigger it.
        If contador = False Then
            Dim result = MsgBox("A Unidade Gestora não foi encontrada", MsgBoxStyle.Information)
        End If

        reader.Close()

        Return list

    End Function
    ''' <summary>
    ''' True when the code belongs to a row with idTipoInstituicao 1, 2 or 7, with codes 9999 and
    ''' 9998 excluded.
    ''' </summary>
    Public Function isAdmDireta(ByVal UG As String) As Boolean
        Dim sql As String


        sql = "SELECT CAST(cdUnidadeGestora AS VARCHAR) cdUnidadeGestora FROM UnidadeGestora WHERE idTipoInstituicao IN (1,2,7) AND cdUnidadeGestora not in (9999,9998) AND cdUnidadeGestora  = " & CodigoNumerico(UG)


        Dim reader As SqlDataReader
        reader = Find(sql, "CPE")
        While reader.Read

            reader.Close()

            Return True
        End While
        reader.Close()
        Return False

    End Function
    ''' <summary>
    ''' Returns the stored inGrupoUnidadeGestora text of the first matching group, or an empty
    ''' string when there is none. The caller places this text directly after "in".
    ''' </summary>
    Public Function getInUnidadeGestora(ByVal UG As String) As String
        Dim sql As String


        sql = "SELECT cast(inGrupoUnidadeGestora as varchar) inGrupoUnidadeGestora FROM GrupoUnidadeGestora WHERE  cdGrupoUnidadeGestora = " & CodigoNumerico(UG)

        Dim reader As SqlDataReader
        reader = Find(sql, "CPE")
        While reader.Read


            Return reader.GetString("inGrupoUnidadeGestora")
        End While
        reader.Close()
        Return ""

    End Function
    ''' <summary>
    ''' True when the given query returns at least one row.
    ''' </summary>
    Public Function validaUnidadeGestora(ByVal sql As String) As Boolean


        Dim reader As SqlDataReader
        reader = Find(sql, "CPE")
        While reader.Read

            reader.Close()

            Return True
        End While
        reader.Close()
        Return False


    End Function

    ''' <summary>
    ''' Round-trips the value through Long with invariant culture, so "007" becomes "7"; empty or
    ''' non-integer input throws.
    ''' </summary>
    Private Shared Function CodigoNumerico(ByVal valor As Object) As String
        Return Long.Parse(Convert.ToString(valor, CultureInfo.InvariantCulture).Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
    End Function

End Class
