' Finds the database that holds the PPA parameters for a given year, then reads from it whether
' departments are used.
Imports System.Text
Imports SULibrary.modSULIB
Imports VBLibrary
Imports [AS].Comum
Public Class clsRep_Parametros_CP

    Public Shared Function RetornaNomeBasePPA(ByVal pAnoExercicio As Short) As String
        Dim rt As String

        ' For an integrated year, the name comes from the system's integration settings. Otherwise
        ' it is read from the DATABASE key of the ODBC32 section of paODBC.ini, in the directory
        ' returned by clsTceMg.
        If modXLIB.glbSistema.IntegracaoCP(pAnoExercicio).Integrado Then
            rt = modXLIB.glbSistema.IntegracaoCP(pAnoExercicio).NomeBasePPA
        Else
            rt = supRetornaValorEntradaINI((clsTceMg.RetornaDiretorioArquivoCP & "\paODBC.ini"), "ODBC32", "DATABASE", "")
        End If

        Return rt

    End Function

    Private Shared Function _retornaSQL(ByVal pAnoExercicio As Short) As String

        Dim sql As New StringBuilder(String.Empty)

        ' TOP 1 with ORDER BY ID DESC reads only the newest parameter row.
        sql.AppendLine(" SELECT TOP 1 IdUsaDepartamento ")
        sql.AppendLine(String.Format(" FROM {0}..ParametrosPPA ", RetornaNomeBasePPA(pAnoExercicio)))
        sql.AppendLine(" ORDER BY ID DESC ")

        Return sql.ToString()

    End Function

    Public Shared Function UtilizaDepartamento(ByVal pAnoExercicio As Short) As String

        Using rst As New clsQuery

            rst.Open(_retornaSQL(pAnoExercicio))

            If Not rst.EOF Then
                Return rst.Field("IdUsaDepartamento").AsString
            End If

        End Using

        ' The result is empty when the parameter table has no row.
        Return String.Empty

    End Function

End Class
