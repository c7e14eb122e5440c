' Reads the stored remittance numbering for one managing unit, reference year and month, and wraps
' it in a clsObj_Sicom_Numeracao_Remessa_Edital.
Imports System.Text
Imports [AS].Comum
Public Class clsRep_Sicom_Ultima_Numeracao_Remessa

    ''' <summary>
    ''' The managing unit, year and month are written into the WHERE clause as literals, and
    ''' together they pick the numbering row for that period.
    ''' </summary>
    Private Shared Function _retornaSql(ByVal pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro) As String

        Dim sql As New StringBuilder(String.Empty)

        sql.AppendLine(" SELECT CODIGO_UNIDADE_GESTORA AS CodigoUnidadeGestora, EXERCICIO_REFERENCIA AS ExercicioReferencia, MES_REFERENCIA AS MesReferencia, ")
        sql.AppendLine("        SEQUENCIA_REMESSA AS SequenciaRemessa, SEQUENCIA_REMESSA_EXTERNA AS SequenciaRemessaExterna ")
        sql.AppendLine(" FROM SICOM_ULTIMA_NUMERACAO_REMESSA ")
        sql.AppendLine(String.Format(" WHERE CODIGO_UNIDADE_GESTORA = {0} ", pOpcoesFiltro.CodigoUnidadeGestora))
        sql.AppendLine(String.Format("   AND EXERCICIO_REFERENCIA = {0} ", pOpcoesFiltro.AnoReferencia))
        sql.AppendLine(String.Format("   AND MES_REFERENCIA = {0} ", pOpcoesFiltro.MesReferencia))

        Return sql.ToString()

    End Function

    Public Shared Function RetornaDados(ByVal pOpcoesFiltro As clsObj_Sicom_Opcoes_Filtro) As clsObj_Sicom_Numeracao_Remessa_Edital

        ' Starts as a default-constructed object, so callers get a non-null result even when no
        ' numbering row exists for the period.
        Dim dadosRemessa As New clsObj_Sicom_Numeracao_Remessa_Edital

        Using rst As New clsQuery()

            rst.Open(_retornaSql(pOpcoesFiltro))

            If Not rst.EOF Then

                ' Only the first row is read. The internal sequence is read as an Integer, while
                ' the external sequence is read as a string.
                dadosRemessa = New clsObj_Sicom_Numeracao_Remessa_Edital(rst.Field("CodigoUnidadeGestora").AsShort,
                                                                         rst.Field("ExercicioReferencia").AsShort,
                                                                         rst.Field("MesReferencia").AsShort,
                                                                         rst.Field("SequenciaRemessa").AsInteger,
                                                                         rst.Field("SequenciaRemessaExterna").AsString
                                                                        )

            End If

        End Using

        Return dadosRemessa

    End Function

End Class
