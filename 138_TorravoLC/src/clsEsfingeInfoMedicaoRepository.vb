' Builds a display summary of one contract maintenance measurement, taken either from the live
' measurement table or from its copy in the exclusion table. Each entry point builds a SELECT for
' its source and hands the text to MontaInfo. MontaInfo runs it through clsQuery and turns the
' current result row into a clsInfo of preformatted strings. Both SELECTs return the same column
' names, which lets one reader serve both sources.
Imports [AS].Comum
Imports VBLibrary

Public Class clsEsfingeInfoMedicaoRepository
    Friend Shared Function MontaInfoNormal(ByVal idMedicao As Integer) As clsInfo
        Dim sql As String = MontaSqlNormal(idMedicao)

        Return MontaInfo(sql)
    End Function

    ''' <summary>
    ''' Finds a cancelled measurement by the ID of its row in MEDICAO_MANUTENCAO_CONTRATO_EXC rather
    ''' than by PKID.
    ''' </summary>
    Friend Shared Function MontaInfoCancelamento(ByVal diRegistroExc As Integer) As clsInfo
        Dim sql As String = MontaSqlCancelamento(diRegistroExc)

        Return MontaInfo(sql)
    End Function

    ''' <summary>
    ''' Returns Nothing when the query yields no row, because info is assigned only inside the
    ''' HasRecords branch.
    ''' </summary>
    Public Shared Function MontaInfo(ByVal sql As String) As clsInfo
        Using Q As New clsQuery(sql)
            Q.Open()
            Dim info As clsInfo

            If Q.HasRecords Then
                ' Integrante stays empty when cdIntegrante is null. Otherwise it reads, for
                ' example, "15 - name" for code 15.
                info = New clsInfo With {
                    .Numero = Q.Field("NUMERO_MEDICAO").AsString,
                    .Data = clsString.FmtData(Q.Field("DATA_MEDICAO").AsDate),
                    .Integrante = If(IsNothing(Q.Field("cdIntegrante").AsIntegerNullable),
                                     String.Empty,
                                     String.Format("{0} - {1}",
                        Q.Field("cdIntegrante").AsString,
                        Q.Field("nmIntegrante").AsString)),
                    .Percentual = clsString.FmtMoeda(Q.Field("PERCENTUAL_MEDICAO").AsDecimal, 2),
                    .Valor = clsString.FmtMoeda(Q.Field("VALOR_MEDICAO").AsDecimal, 2)
                }
            End If

            Return info
        End Using
    End Function

    Private Shared Function MontaSqlNormal(ByVal idMedicao As Integer) As String
        Dim sql As New System.Text.StringBuilder

        sql.AppendLine("SELECT M.NUMERO_MEDICAO, ")
        sql.AppendLine("	   M.DATA_MEDICAO,")
        sql.AppendLine("	   M.VALOR_MEDICAO,")
        sql.AppendLine("	   I.cdIntegrante,")
        sql.AppendLine("	   I.nmIntegrante,")
        sql.AppendLine("	   M.PERCENTUAL_MEDICAO")
        sql.AppendLine("FROM MEDICAO_MANUTENCAO_CONTRATO M")
        ' LEFT JOIN keeps measurements that have no integrante, and they come back with a null
        ' cdIntegrante.
        sql.AppendLine("LEFT JOIN INTEGRANTE I ON I.PKID = M.ID_INTEGRANTE")
        sql.AppendLine(String.Format("WHERE M.PKID = {0}", idMedicao))

        Return sql.ToString
    End Function

    Private Shared Function MontaSqlCancelamento(ByVal idRegistroExc As Integer) As String
        Dim sql As New System.Text.StringBuilder

        sql.AppendLine("SELECT M.NUMERO_MEDICAO, ")
        sql.AppendLine("	   M.DATA_MEDICAO,")
        sql.AppendLine("	   M.VALOR_MEDICAO,")
        sql.AppendLine("	   I.cdIntegrante,")
        sql.AppendLine("	   I.nmIntegrante,")
        sql.AppendLine("	   M.PERCENTUAL_MEDICAO")
        sql.AppendLine("FROM MEDICAO_MANUTENCAO_CONTRATO_EXC M")
        ' This is an INNER JOIN, so an excluded measurement with no matching integrante yields no
        ' row and MontaInfo returns Nothing.
        sql.AppendLine("INNER JOIN INTEGRANTE I ON I.PKID = M.ID_INTEGRANTE")
        sql.AppendLine(String.Format("WHERE M.ID = {0}", idRegistroExc))

        Return sql.ToString
    End Function

    Public Class clsInfo
        Public Property Numero As String
        Public Property Data As String
        Public Property Integrante As String
        Public Property Valor As String
        Public Property Percentual As String
    End Class
End Class
