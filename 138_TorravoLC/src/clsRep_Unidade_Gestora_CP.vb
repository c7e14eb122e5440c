' Reads one unidade gestora from the PPA database of a given exercise year and copies it into a
' clsObj_Unidade_Gestora_CP. _retornaSql builds the query text with the database name, the code
' and the year written directly into it. RetornaDadosUnidadeGestora runs that text through
' clsQuery and maps four of the selected columns. When no row for the code is in force up to that
' year, the result is Nothing, so callers must check for it.
Imports [AS].Comum
Imports System.Text
Imports SULibrary.modSULIB
Imports VBLibrary.Extension

Public Class clsRep_Unidade_Gestora_CP

    Private Shared Function _retornaSql(pCodigoUnidadeGestora As Short, pAnoExercicio As Short) As String

        Dim sql As New StringBuilder(String.Empty)

        sql.AppendLine(" SELECT TOP 1 UG.cdUnidadeGestora AS Codigo, UG.dsUnidadeGestora AS Descricao, UG.nrCNPJ AS NumeroCnpj, ")
        sql.AppendLine("        UG.cdUnidadeGestoraTCE AS CodigoUnidadeGestoraTce, UG.idTipoInstituicaoES AS CodigoTipoInstituicaoTce, UG.idFormaContabilizacao ")
        ' The database that holds PPAUnidadeGestora is chosen per exercise year, so different
        ' years can read different databases.
        sql.AppendLine(String.Format(" FROM {0}..PPAUnidadeGestora UG ", clsRep_Parametros_CP.RetornaNomeBasePPA(pAnoExercicio)))
        sql.AppendLine(String.Format(" WHERE UG.cdUnidadeGestora = {0} ", pCodigoUnidadeGestora))
        ' TOP 1 with descending dtVigencia picks the most recent version whose vigência year is
        ' not later than pAnoExercicio. Versions that start after that year are ignored.
        sql.AppendLine(String.Format("   AND YEAR(UG.dtVigencia) <= {0} ", pAnoExercicio))
        sql.AppendLine(" ORDER BY UG.dtVigencia DESC ")

        Return sql.ToString

    End Function

    Public Shared Function RetornaDadosUnidadeGestora(pCodigoUnidadeGestora As Short, pAnoExercicio As Short) As clsObj_Unidade_Gestora_CP

        Dim clsUnidadeGestora As clsObj_Unidade_Gestora_CP = Nothing

        Using rst As New clsQuery

            rst.Open(_retornaSql(pCodigoUnidadeGestora, pAnoExercicio))

            ' EOF right after opening means no row matched, and the function falls through and
            ' returns Nothing.
            If Not (rst.EOF) Then
                clsUnidadeGestora = New clsObj_Unidade_Gestora_CP
                With clsUnidadeGestora
                    .NumeroCNPJ = rst.Field("NumeroCnpj").AsDecimal
                    .CodigoUnidadeGestoraTce = rst.Field("CodigoUnidadeGestoraTce").AsInteger
                    .CodigoTipoInstituicaoTce = rst.Field("CodigoTipoInstituicaoTce").AsShort
                    .IdFormaContabilizacao = rst.Field("idFormaContabilizacao").AsShort
                End With
            End If

        End Using

        Return clsUnidadeGestora

    End Function

End Class
