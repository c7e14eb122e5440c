' Looks up how proponents and suppliers relate within a bidding process, and reads their
' credentialing status, by building SQL text and running it through clsQuery. Three public lookups
' convert between a proponent ID and a supplier code, and each throws when no row matches. Two
' Friend functions only return SQL text for callers to embed. That text selects any supplier with
' a credentialing record strictly before or strictly after a reference date.
' FornecedorEstaCredenciado reads the latest record up to a date. Every method opens its own query
' inside Using, so no state is shared between calls.
Imports [AS].Comum

Public Class clsCredenciamentoFornecedorRepository

    ''' <summary>
    ''' Devolve o Código do Fornecedor a partir do ID do Proponente
    ''' </summary>
    ''' <param name="idProponente">ID do Proponente</param>
    Public Shared Function GetCodFornecedorByProponente(ByVal idProponente As Integer) As Integer
        Using qry = clsQuery.NewRaw("")
            qry.Append($"select cdFornecedor from Proponente where ID={idProponente}")
            qry.Open()
            ' An unknown ID raises an exception instead of returning 0, so callers must handle the
            ' throw rather than test for a zero code.
            If (qry.Empty) Then Throw New Exception($"Proponente não encontrado (ID: {idProponente})")
            Return qry.Field("cdFornecedor").AsInteger
        End Using
    End Function

    ''' <summary>
    ''' Devolve a Display do Fornecedor a partir do ID do Proponente
    ''' </summary>
    ''' <param name="idProponente">ID do Proponente</param>
    Public Shared Function GetDisplayFornecedorByProponente(ByVal idProponente As Integer) As String
        Using qry = clsQuery.NewRaw("")
            qry.Append("select F.cdFornecedor, F.nmFornecedor")
            qry.Append("from Proponente P")
            ' The left join keeps the proponent row even when its supplier row is absent, so only
            ' a missing proponent triggers the not-found exception.
            qry.Append("left join Fornecedor F on F.cdFornecedor = P.cdFornecedor")
            qry.Append("where P.ID = " & idProponente)
            qry.Open()
            If (qry.Empty) Then Throw New Exception($"Proponente não encontrado (ID: {idProponente})")
            ' The display text is the code, a dash, then the name. For example, code 45 and name
            ' ABC give "45 - ABC".
            Return qry.Field("cdFornecedor").AsInteger & " - " & qry.Field("nmFornecedor").AsString
        End Using
    End Function

    ''' <summary>
    ''' Devolve o ID do Proponente no processo a partir do Código de Fornecedor
    ''' </summary>
    ''' <param name="cdFornecedor">Código de Fornecedor</param>
    ''' <param name="idProcesso">ID do processo licitatório</param>
    Public Shared Function GetProponenteByCodFornecedorOfProcesso(cdFornecedor As Integer, idProcesso As Integer) As Integer
        Using qry = clsQuery.NewRaw("")
            qry.Append("select ID from Proponente")
            qry.Append($" where cdFornecedor={cdFornecedor}")
            ' Both filters must hold. No ORDER BY is given, so if several proponent rows match,
            ' the ID is read from whichever row comes first.
            qry.Append($"   and FK_Processo_Licitatorio={idProcesso}")
            qry.Open()
            If (qry.Empty) Then Throw New Exception($"Proponente não encontrado (cdFornecedor: {cdFornecedor} / ID Processo: {idProcesso})")
            Return qry.Field("ID").AsInteger
        End Using
    End Function

    ''' <summary>
    ''' Only builds SQL and does not run it. TOP 1 without ordering makes it an existence test: any
    ''' row means some supplier in the process has a credentialing record dated strictly before
    ''' dataRef.
    ''' </summary>
    Friend Shared Function RetornaSQLExisteFornecedorCredenciadoAnteriorData(idProcesso As Integer, dataRef As Date) As String
        Return " SELECT TOP 1 CODIGO_FORNECEDOR " & _
            " FROM VW_CREDENCIAMENTO_PROPONENTE" & _
            $" WHERE ID_PROCESSOLICITATORIO = {idProcesso}" & _
            $" And DATA < {clsSQL.DataToSQL(dataRef)}"
    End Function

    ''' <summary>
    ''' Mirror of the previous function with a strict "greater than". A record dated exactly dataRef
    ''' matches neither query.
    ''' </summary>
    Friend Shared Function RetornaSQLExisteFornecedorCredenciadoPosteriorData(idProcesso As Integer, dataRef As Date) As String
        Return " SELECT TOP 1 CODIGO_FORNECEDOR " & _
            " FROM VW_CREDENCIAMENTO_PROPONENTE" & _
            $" WHERE ID_PROCESSOLICITATORIO = {idProcesso}" & _
            $" And DATA > {clsSQL.DataToSQL(dataRef)}"
    End Function

    ''' <summary>
    ''' Picks the most recent credentialing record on or before the date, inclusive. The result is
    ''' True only when that record's type code is 1. For example, with code 1 on day 1 and another
    ''' code on day 10, day 5 gives True and day 15 gives False. No record gives False.
    ''' </summary>
    Friend Shared Function FornecedorEstaCredenciado(idProcesso As Integer, cdFornecedor As Integer, data As Date) As Boolean
        Using qry = clsQuery.NewRaw("")
            qry.Append(" SELECT TOP 1 CODIGO_TIPO_OCORRENCIA ")
            qry.Append("   FROM VW_CREDENCIAMENTO_PROPONENTE")
            qry.Append($" WHERE ID_PROCESSOLICITATORIO = {idProcesso}")
            qry.Append($"   AND DATA <= {clsSQL.DataToSQL(data)}")
            qry.Append($"   AND CODIGO_FORNECEDOR = {cdFornecedor}")
            qry.Append("  ORDER BY DATA DESC")
            qry.Open()
            If (qry.EOF) Then Return False
            Return (qry.Field("CODIGO_TIPO_OCORRENCIA").AsInteger = 1) 'Credenciado
        End Using
    End Function
End Class
