' Loads the summary details of a contract or an amendment, from the live tables or from the
' records kept for a cancellation, and returns them as display-ready strings. Each entry point
' pairs one SQL builder with one reader. The builder interpolates the integer id into a SELECT.
' The reader runs that SQL through clsQuery, takes the first row and formats its codes, dates and
' amounts. A single reader consumes both the normal and the cancellation builder for the same
' type, so both builders must expose identical column aliases. When the query yields no row, the
' reader returns Nothing.
Imports System.Text
Imports [AS].Comum

Public Class clsESfingeInfoContratoRepository

    ''' <summary>
    ''' Every member is a preformatted string, so callers receive text ready to show rather than raw
    ''' values.
    ''' </summary>
    Public Class clsInfoContrato
        Public Property UG As String
        Public Property Fornecedor As String
        Public Property Ordenador As String
        Public Property Integrante As String
        Public Property DataContrato As String
        Public Property DataAssinatura As String
        Public Property DataInicio As String
        Public Property DataExpiracao As String
        Public Property ValorTotal As String

    End Class

    ''' <summary>
    ''' Numero keeps the raw numeric value, while the dates and the amount arrive already formatted
    ''' as text.
    ''' </summary>
    Public Class clsInfoAditivo
        Public Property Numero As Short
        Public Property Descricao As String
        Public Property DataAditivo As String
        Public Property DataExpiracao As String
        Public Property Valor As String
    End Class

    ''' <summary>
    ''' Normal path: the id is matched against CONTRATO.PKID.
    ''' </summary>
    Friend Shared Function MontaInfoContratoNormal(idContrato As Integer) As clsInfoContrato
        Return MontaInfoContrato(MontaSqlContratoNormal(idContrato))
    End Function

    Friend Shared Function MontaInfoAditivoNormal(idAditivo As Integer) As clsInfoAditivo
        Return MontaInfoAditivo(MontaSqlAditivoNormal(idAditivo))
    End Function

    ''' <summary>
    ''' Cancellation path: the id identifies a CONTRATO_EXC row, not a live contract.
    ''' </summary>
    Friend Shared Function MontaInfoContratoCancelamento(idRegistroExc As Integer) As clsInfoContrato
        Return MontaInfoContrato(MontaSqlContratoCancelamento(idRegistroExc))
    End Function

    Friend Shared Function MontaInfoAditivoCancelamento(idRegistroExc As Integer) As clsInfoAditivo
        Return MontaInfoAditivo(MontaSqlAditivoCancelamento(idRegistroExc))
    End Function

    ''' <summary>
    ''' Maps only the first row of the result; retorno stays Nothing when there is none, and callers
    ''' must handle that.
    ''' </summary>
    Private Shared Function MontaInfoContrato(sql As String) As clsInfoContrato
        Dim retorno As clsInfoContrato
        Using query As New clsQuery(sql)
            query.Open()
            If query.HasRecords Then
                ' The unit code is padded to four digits before its description is appended, so
                ' code 12 with description X becomes "0012 - X"; the other code and name pairs are
                ' joined as they come.
                retorno = New clsInfoContrato With {
                .UG = $"{query("CODIGO_UG").AsShort.ToString("D4")} - {query("DESCRICAO_UG").AsString}",
                .Fornecedor = $"{query("CODIGO_FORNECEDOR").AsString} - {query("NOME_FORNECEDOR").AsString}",
                .Ordenador = $"{query("CODIGO_ORDENADOR").AsString} - {query("NOME_ORDENADOR").AsString}",
                .Integrante = $"{query("CODIGO_INTEGRANTE").AsString} - {query("NOME_INTEGRANTE").AsString}",
                .DataContrato = clsString.FmtData(query("DATA_CONTRATO").AsDate),
                .DataAssinatura = clsString.FmtData(query("DATA_ASSINATURA").AsDate),
                .DataInicio = clsString.FmtData(query("DATA_INICIO").AsDate),
                .DataExpiracao = clsString.FmtData(query("DATA_EXPIRACAO").AsDate),
                .ValorTotal = clsString.FmtMoeda(query("VALOR_TOTAL").AsDecimal)
                }

            End If
        End Using
        Return retorno
    End Function

    ''' <summary>
    ''' The contract date comes from INSTRUMENTOCONTRATUAL, and the other three dates come from
    ''' CONTRATO. The INNER JOINs to Fornecedor and OrdenadorDespesa drop the row, and so yield
    ''' Nothing, when either match is missing. The LEFT JOIN keeps contracts that have no
    ''' INTEGRANTE.
    ''' </summary>
    Private Shared Function MontaSqlContratoNormal(idContrato As Integer) As String
        Dim sql As New StringBuilder()
        sql.AppendLine("SELECT C.cdUnidadeGestora AS CODIGO_UG,")
        sql.AppendLine("	   UG.dsUnidadeGestora AS DESCRICAO_UG,")
        sql.AppendLine("	   F.cdFornecedor AS CODIGO_FORNECEDOR,")
        sql.AppendLine("	   F.nmFornecedor AS NOME_FORNECEDOR,")
        sql.AppendLine("	   OD.cdOrdenador AS CODIGO_ORDENADOR,")
        sql.AppendLine("	   OD.nmOrdenador AS NOME_ORDENADOR,")
        sql.AppendLine("	   I.cdIntegrante AS CODIGO_INTEGRANTE,")
        sql.AppendLine("	   I.nmIntegrante AS NOME_INTEGRANTE,")
        sql.AppendLine("	   IC.dtInstrumentoContratual AS DATA_CONTRATO,")
        sql.AppendLine("	   C.dtAssinaturaContratada AS DATA_ASSINATURA,")
        sql.AppendLine("	   C.dtInicioContrato AS DATA_INICIO,")
        sql.AppendLine("	   C.dtExpiracao AS DATA_EXPIRACAO,")
        sql.AppendLine("	   COALESCE(TOTAL.TOTAL,0) AS VALOR_TOTAL")
        sql.AppendLine("FROM CONTRATO C ")
        sql.AppendLine("INNER JOIN INSTRUMENTOCONTRATUAL IC ON IC.ID = C.ID_INSTRUMENTOCONTRATUAL")
        sql.AppendLine("INNER JOIN Fornecedor F ON F.cdFornecedor = IC.cdFornecedor")
        sql.AppendLine("INNER JOIN OrdenadorDespesa OD ON OD.cdOrdenador = C.cdOrdenador")
        sql.AppendLine("LEFT JOIN INTEGRANTE I ON I.cdIntegrante = C.cdIntegrante")
        ' The total is computed from the items. Each item's quantity times unit price is rounded
        ' to two places before summing, so a line of 3 × 1.333 counts as 4.00. A contract with no
        ' items gets 0 through the COALESCE in the select list.
        sql.AppendLine("OUTER APPLY (SELECT SUM(ROUND(QT_ITEM * VL_UNITARIO, 2)) AS TOTAL FROM CONTRATO_ITEM WHERE ID_CONTRATO = C.PKID) AS TOTAL")
        ' Takes the description from the UNIDADEGESTORA row with the highest DTANO for that code;
        ' with no match, the description is null but the contract row remains.
        sql.AppendLine("OUTER APPLY (SELECT TOP 1 dsUnidadeGestora FROM UNIDADEGESTORA WHERE cdUnidadeGestora = C.cdUnidadeGestora ORDER BY DTANO DESC) AS UG")
        sql.AppendLine($"WHERE C.PKID = {idContrato}")
        Return sql.ToString
    End Function

    ''' <summary>
    ''' Dates and VALOR_TOTAL are taken as stored in CONTRATO_EXC rather than recomputed from items,
    ''' and the unit code comes from the linked CONTRATO_RESUMIDO_EXC row.
    ''' </summary>
    Private Shared Function MontaSqlContratoCancelamento(idRegistroExc As Integer) As String
        Dim sql As New StringBuilder()
        sql.AppendLine("SELECT CR.CODIGO_UNIDADE_GESTORA AS CODIGO_UG,")
        sql.AppendLine("	   UG.dsUnidadeGestora AS DESCRICAO_UG,")
        sql.AppendLine("	   F.cdFornecedor AS CODIGO_FORNECEDOR,")
        sql.AppendLine("	   F.nmFornecedor AS NOME_FORNECEDOR,")
        sql.AppendLine("	   OD.cdOrdenador AS CODIGO_ORDENADOR,")
        sql.AppendLine("	   OD.nmOrdenador AS NOME_ORDENADOR,")
        sql.AppendLine("	   I.cdIntegrante AS CODIGO_INTEGRANTE,")
        sql.AppendLine("	   I.nmIntegrante AS NOME_INTEGRANTE,")
        sql.AppendLine("	   C.DATA_CONTRATO ,")
        sql.AppendLine("	   C.DATA_ASSINATURA ,")
        sql.AppendLine("	   C.DATA_INICIO,")
        sql.AppendLine("	   C.DATA_EXPIRACAO,")
        sql.AppendLine("	   C.VALOR_TOTAL")
        sql.AppendLine("FROM CONTRATO_EXC C ")
        sql.AppendLine("INNER JOIN CONTRATO_RESUMIDO_EXC CR ON CR.ID = C.ID_CONTRATO_RESUMIDO_EXC")
        sql.AppendLine("INNER JOIN Fornecedor F ON F.cdFornecedor = C.CODIGO_FORNECEDOR")
        sql.AppendLine("INNER JOIN OrdenadorDespesa OD ON OD.cdOrdenador = C.CODIGO_ORDENADOR")
        sql.AppendLine("LEFT JOIN INTEGRANTE I ON I.cdIntegrante = C.CODIGO_INTEGRANTE")
        sql.AppendLine("OUTER APPLY (SELECT TOP 1 dsUnidadeGestora FROM UNIDADEGESTORA WHERE cdUnidadeGestora = CR.CODIGO_UNIDADE_GESTORA ORDER BY DTANO DESC) AS UG")
        sql.AppendLine($"WHERE C.ID = {idRegistroExc}")
        Return sql.ToString
    End Function
    ''' <summary>
    ''' Uses the same single-row mapping as MontaInfoContrato; VALOR_TOTAL here is the amendment's
    ''' own value.
    ''' </summary>
    Private Shared Function MontaInfoAditivo(sql As String) As clsInfoAditivo
        Dim retorno As clsInfoAditivo
        Using query As New clsQuery(sql)
            query.Open()
            If query.HasRecords Then
                retorno = New clsInfoAditivo() With {
                .Numero = query("NUMERO").AsShort,
                .Descricao = query("DESCRICAO").AsString,
                .DataAditivo = clsString.FmtData(query("DATA_ADITIVO").AsDate),
                .DataExpiracao = clsString.FmtData(query("DATA_EXPIRACAO").AsDate),
                .Valor = clsString.FmtMoeda(query("VALOR_TOTAL").AsDecimal)
            }
            End If
        End Using
        Return retorno
    End Function

    Private Shared Function MontaSqlAditivoNormal(idAditivo As Integer) As String
        Dim sql As New StringBuilder()
        sql.AppendLine("SELECT nrTermoAditivo AS NUMERO,")
        sql.AppendLine("	   dsTermoAditivo AS DESCRICAO,")
        sql.AppendLine("	   dtTermoAditivo AS DATA_ADITIVO,")
        sql.AppendLine("	   dtExpiracao AS DATA_EXPIRACAO,")
        sql.AppendLine("	   vlTermo AS VALOR_TOTAL")
        sql.AppendLine("FROM TERMOADITIVO")
        sql.AppendLine($"WHERE PKID ={idAditivo}")
        Return sql.ToString
    End Function

    ''' <summary>
    ''' The amendment number is read from the linked TERMOADITIVO_RESUMIDO_EXC row, and the inner
    ''' join drops an exclusion row that has no such link.
    ''' </summary>
    Private Shared Function MontaSqlAditivoCancelamento(idRegistroExc As Integer) As String
        Dim sql As New StringBuilder()
        sql.AppendLine("SELECT TR.NUMERO_TERMO_ADITIVO AS NUMERO,")
        sql.AppendLine("	   T.DESCRICAO,")
        sql.AppendLine("	   T.DATA_ADITIVO,")
        sql.AppendLine("	   T.DATA_EXPIRACAO,")
        sql.AppendLine("	   T.VALOR_TOTAL")
        sql.AppendLine("FROM TERMOADITIVO_EXC T")
        sql.AppendLine("INNER JOIN TERMOADITIVO_RESUMIDO_EXC TR ON TR.ID = T.ID_TERMOADITIVO_RESUMIDO_EXC")
        sql.AppendLine($"WHERE T.ID ={idRegistroExc}")
        Return sql.ToString
    End Function
End Class
