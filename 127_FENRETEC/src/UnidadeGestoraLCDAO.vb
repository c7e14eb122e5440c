' Loads the management units for which the current system user has a permission row, each at its
' latest year not after the accounting year, into UnidadeGestoraLC objects. Open builds the SQL
' text from the optional filters, runs it through the base class Find and maps each row to an
' object.
Imports Torravo.AdmDados.Common
Imports Torravo.AdmDados.Common.DAO
Imports System.Data
Imports Torravo.AdmDados
Imports System.Text
Public Class UnidadeGestoraLCDAO
    Inherits AbstractDAO(Of UnidadeGestoraLC)

    Public Overrides Function Open(Optional ByVal parameters As Object = Nothing) As System.Collections.Generic.List(Of UnidadeGestoraLC)
        Try
            Dim codigoUG As Integer = 0
            ' parameters(0) is a unit code that limits the result to that unit when above zero.
            ' parameters(1), when true, keeps only permission rows whose InPossuiPermissao is -1.
            If parameters IsNot Nothing Then codigoUG = parameters(0)
            Dim lstRetorno As New List(Of UnidadeGestoraLC)
            Dim strSQL As New StringBuilder
            strSQL.Clear()
            ' The code is zero-padded to four digits: 7 becomes '00007', and its right four
            ' characters give '0007'.
            strSQL.Append("SELECT Right('0000' + Cast(UnidadeGestora.cdunidadegestora AS VARCHAR(4)),4) as cdUnidadeGestora, ")
            strSQL.Append("   UG_TCE.UNIDADE_GESTORA_TCE AS cdUGTCE, dsUnidadeGestora, PU.InPossuiPermissao ")
            strSQL.Append("   FROM UnidadeGestora ")
            ' LEFT JOIN keeps units without a web service mapping; their cdUgTCE comes back as
            ' Nothing and is stored as an empty string.
            strSQL.Append(" LEFT JOIN DADOS_ESFINGE_WEBSERVICE UG_TCE ON(UG_TCE.UNIDADE_GESTORA = UnidadeGestora.cdUnidadeGestora) ")
            strSQL.Append(" INNER JOIN PERMISSAOUSUARIOxUG PU")
            strSQL.Append("    ON PU.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora")
            strSQL.Append(String.Format("  AND PU.cdUsuario =  {0}", clsBO_ParametrosSistema.CdUsuarioSistema))
            If parameters IsNot Nothing AndAlso parameters(1) Then
                strSQL.Append("   AND PU.InPossuiPermissao = -1")
            End If
            ' For each unit, only the row with the greatest dtAno not above anoContabil is kept.
            ' With rows for 2015 and 2018 and an accounting year of 2017, the 2015 row is
            ' returned.
            strSQL.Append(" WHERE dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 ")
            strSQL.Append("                WHERE UG2.cdunidadegestora =  UnidadeGestora.cdunidadegestora")
            strSQL.Append(String.Format("                AND UG2.dtAno <= {0} )", clsBO_ParametrosSistema.anoContabil))
            If codigoUG > 0 Then
                strSQL.Append(String.Format(" AND UnidadeGestora.cdUnidadeGestora = {0}", codigoUG))
            End If
            strSQL.Append(" ORDER by cdUnidadeGestora")
            Dim drRetorno As SqlClient.SqlDataReader
            drRetorno = MyBase.Find(strSQL.ToString)
            While drRetorno.Read
                Dim ugRetorno As New UnidadeGestoraLC
                ugRetorno.cdUnidadeGestora = drRetorno.GetValue(Of String)("cdUnidadeGestora")
                ugRetorno.dsUnidadeGestora = drRetorno.GetValue(Of String)("dsUnidadeGestora")
                With ugRetorno
                    .cdUgTCE = If(drRetorno.GetValue(Of String)("cdUgTCE") Is Nothing, "", drRetorno.GetValue(Of String)("cdUgTCE"))
                    .InPossuiPermissao = drRetorno.GetValue(Of Boolean)("InPossuiPermissao")
                End With
                lstRetorno.Add(ugRetorno)
            End While
            Return lstRetorno
        Catch oException As Exception
            MessageBox.Show(oException.Message, "ERRO", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
End Class
