' Shared query helpers for the maintenance records of a bidding process (INSCON_MANUTENCAO) and
' the expense and item occurrences linked to them. Each query method builds SQL by inserting
' integer or date parameters into the text. It then does one of three things: reads a single date,
' turns rows into DAO lists through supEnumeraSQL on glbDataBaseODBC, or asks ConsultaTemRegistros
' or clsQuery.HasRecords whether any row matches. The Consulta* predicates and
' VerificaManutencaoPosterior are yes/no checks, and the latter reports an interruption message
' when a later occurrence exists. No state is kept between calls.
Imports System.Text
Imports [AS].Comum
Imports VBLibrary
Imports SULibrary
Imports SULibrary.moderdata

Public Class clsINSCON_RepManutencaoDespesa

    ''' <summary>
    ''' Only builds and returns the SQL text; it selects number, date and notes for every
    ''' maintenance of the process, with no ORDER BY.
    ''' </summary>
    Public Shared Function RetornaSqlConsultaF2(pIdProcessoLicitatorio As Integer) As String

        Return String.Format("SELECT NUMERO, DATA_MANUTENCAO, OBSERVACAO FROM INSCON_MANUTENCAO WHERE ID_PROCESSOLICITATORIO = {0}", _
                                                                                               pIdProcessoLicitatorio)

    End Function

    Public Shared Function RetornaDataUltimaManutencao(pIdProcessoLicitatorio As Integer) As Date?
        ' TOP 1 with ORDER BY DATA_MANUTENCAO DESC picks the most recent maintenance date; the
        ' second argument names the column read from that row, and the result is a nullable Date.
        Dim dataUltimaManutencao As Date? = RetornaValorSqlDatePadraoNothing("SELECT TOP 1 DATA_MANUTENCAO  " & vbNewLine & _
                                                           "  FROM INSCON_MANUTENCAO " & vbNewLine & _
                                                           " WHERE ID_PROCESSOLICITATORIO = " & pIdProcessoLicitatorio & vbNewLine & _
                                                           " ORDER BY DATA_MANUTENCAO DESC", "DATA_MANUTENCAO")
        Return dataUltimaManutencao

    End Function

    Public Shared Function CarregaListaItemDespesaOcorreManutencao(pNumeroManutencao As Integer) _
                                                                         As List(Of clsDAO_INSCON_MANUT_ITEM_DESP_OCORRE)

        ' The same "MO" string is passed to MontaSqlConsulta and used as the alias in the join
        ' below, so both must stay equal or the ON clause refers to an unknown alias.
        Const INSCON_MANUT_ITEM_DESP_OCORRE As String = "MO"
        Dim SQL As New StringBuilder

        ' Append rather than AppendLine, so the next fragment follows directly; the join text
        ' starts with a space to keep the two parts separate.
        SQL.Append(New clsDAO_INSCON_MANUT_ITEM_DESP_OCORRE().MontaSqlConsulta(INSCON_MANUT_ITEM_DESP_OCORRE))
        SQL.AppendLine(" INNER JOIN INSCON_MANUTENCAO M ON MO.ID_INSCON_MANUTENCAO = M.ID")
        ' Filters by the maintenance NUMERO rather than its ID.
        SQL.AppendLine(" WHERE M.NUMERO = " & pNumeroManutencao)

        Dim manutItemDespOcorrenciaEnumerator = supEnumeraSQL(Of clsDAO_INSCON_MANUT_ITEM_DESP_OCORRE)(SQL.ToString, _
                                                                                                      Serial.NaoFazNada, _
                                                                                                      glbDataBaseODBC)
        ' ToList runs the enumeration at once, so the query executes before the method returns.
        Return manutItemDespOcorrenciaEnumerator.ToList

    End Function

    ''' <summary>
    ''' Same pattern as CarregaListaItemDespesaOcorreManutencao, but over the expense-level
    ''' occurrence table instead of the item-level one.
    ''' </summary>
    Public Shared Function CarregaListaDespesaOcorreManutencao(pNumeroManutencao As Integer) _
                                                                         As List(Of clsDAO_INSCON_MANUT_DESPESA_OCORRE)

        Const INSCON_MANUT_DESPESA_OCORRE As String = "MO"

        Dim SQL As New StringBuilder

        SQL.Append(New clsDAO_INSCON_MANUT_DESPESA_OCORRE().MontaSqlConsulta(INSCON_MANUT_DESPESA_OCORRE))
        SQL.AppendLine(" INNER JOIN INSCON_MANUTENCAO M ON MO.ID_INSCON_MANUTENCAO = M.ID")
        SQL.AppendLine(" WHERE M.NUMERO = " & pNumeroManutencao)

        Dim manutDespOcorrenciaEnumerator = supEnumeraSQL(Of clsDAO_INSCON_MANUT_DESPESA_OCORRE)(SQL.ToString, _
                                                                                                  Serial.NaoFazNada, _
                                                                                                  glbDataBaseODBC)
        Return manutDespOcorrenciaEnumerator.ToList

    End Function

    Public Shared Function CarregaListaInsconItemDespesaManutencao(pdID_INSCON_DESPESA As Integer) _
                                                                      As List(Of clsDAO_INSCON_ITEM_DESPESA)

        Dim INSCON_ITEM_DESPESA As New clsDAO_INSCON_ITEM_DESPESA
        Dim id_INSCON_DESPESA As String

        id_INSCON_DESPESA = supLimpaMascara(pdID_INSCON_DESPESA)
        ' MontaSqlConsulta is called here without an alias, so the WHERE column is left
        ' unqualified.
        Dim itemDespesaEnumerator = supEnumeraSQL(Of clsDAO_INSCON_ITEM_DESPESA)(INSCON_ITEM_DESPESA.MontaSqlConsulta & _
                                                                             " WHERE ID_INSCON_DESPESA = " & id_INSCON_DESPESA, _
                                                                             Serial.NaoFazNada, _
                                                                             glbDataBaseODBC)
        Return itemDespesaEnumerator.ToList()

    End Function

    ''' <summary>
    ''' True when any order item references an item-expense occurrence linked to this maintenance
    ''' number, following the chain PEI to IDO to MO to M.
    ''' </summary>
    Public Shared Function ConsultaPossuiPedidoEmpenhoManutencao(pNumeroManutencao As Integer) As Boolean
        Dim SQL As New StringBuilder

        SQL.AppendLine("SELECT M.NUMERO FROM PEDIDO_EMPENHO_ITEM PEI")
        SQL.AppendLine("INNER JOIN INSCON_ITEM_DESPESA_OCORRENCIA IDO ON IDO.ID =  PEI.ID_INSCON_ITEM_DESPESA_OCORRE")
        SQL.AppendLine("INNER JOIN INSCON_MANUT_ITEM_DESP_OCORRE MO ON MO.ID_INSCON_ITEM_DESPESA_OCORRE = IDO.ID")
        SQL.AppendLine("INNER JOIN INSCON_MANUTENCAO M ON M.ID = MO.ID_INSCON_MANUTENCAO")
        SQL.AppendLine("WHERE M.NUMERO = " & pNumeroManutencao)

        Return ConsultaTemRegistros(SQL.ToString)

    End Function

    Public Shared Function ConsultaPossuiManutencaoPosterior(pNumeroManutencao As Integer) As Boolean

        ' For each candidate row, the correlated subquery finds the ID of the given number within
        ' that row's own process. "Later" therefore means a greater ID, not a later date. Example:
        ' if number 5 has ID 40 in process 7, any process-7 row with ID 41 makes this true.
        Return ConsultaTemRegistros(String.Format("SELECT TOP 1 ID FROM INSCON_MANUTENCAO M WHERE M.ID > (SELECT ID FROM INSCON_MANUTENCAO WHERE NUMERO = {0} AND ID_PROCESSOLICITATORIO = M.ID_PROCESSOLICITATORIO)", pNumeroManutencao))

    End Function

    Public Shared Function ConsultaPossuiManutencaoProcesso(pIdProcesso As Integer, pAno As Short) As Boolean

        ' Overload limited to maintenances whose DATA_MANUTENCAO falls in pAno; the
        ' single-argument overload below ignores the year.
        Return ConsultaTemRegistros(String.Format("SELECT TOP 1 ID FROM INSCON_MANUTENCAO M WHERE M.ID_PROCESSOLICITATORIO = {0} AND YEAR(DATA_MANUTENCAO) = {1}", pIdProcesso, pAno))

    End Function

    Public Shared Function ConsultaPossuiPedidoEmpenhoComplementarManutencao(pNumeroManutencao As Integer) As Boolean

        Dim SQL As New StringBuilder

        ' Links the maintenance through its expense occurrences to the occurrence type and the
        ' expense, then to orders of the same process whose expense lines share D.ID_DESPESA. Both
        ' O.CODIGO and PET.CODIGO must equal 2; the tab characters only lay out the text.
        SQL.Append(" SELECT M.NUMERO, PE.ANO, PE.NUMERO, PED.ID_DESPESA ")
        SQL.Append(" FROM INSCON_MANUTENCAO M ")
        SQL.Append(" INNER JOIN INSCON_MANUT_DESPESA_OCORRE MDO ON MDO.ID_INSCON_MANUTENCAO = M.ID ")
        SQL.Append(" INNER JOIN INSCON_DESPESA_OCORRENCIA DO ON DO.ID = MDO.ID_INSCON_DESPESA_OCORRENCIA ")
        SQL.Append(" INNER JOIN INSCON_OCORRENCIA O ON O.ID = DO.ID_INSCON_OCORRENCIA ")
        SQL.Append(" INNER JOIN INSCON_DESPESA D ON D.ID = DO.ID_INSCON_DESPESA ")
        SQL.Append(" INNER JOIN PEDIDO_EMPENHO PE ON PE.ID_PROCESSOLICITATORIO = D.ID_PROCESSOLICITATORIO ")
        SQL.Append(" INNER JOIN PEDIDO_EMPENHO_TIPO PET ON PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO ")
        SQL.Append(" INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON PED.ID_PEDIDO_EMPENHO = PE.ID ")
        SQL.Append(" " & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "AND PED.ID_DESPESA = D.ID_DESPESA ")
        SQL.AppendFormat(" WHERE M.NUMERO = {0} ", pNumeroManutencao)
        SQL.AppendFormat(" " & vbTab & "  AND O.CODIGO = {0} ", 2)
        SQL.AppendFormat(" " & vbTab & "  AND PET.CODIGO = {0} ", 2)

        Return ConsultaTemRegistros(SQL.ToString)

    End Function

    Public Shared Function ConsultaPossuiManutencaoProcesso(pIdProcesso As Integer) As Boolean

        Return ConsultaTemRegistros(String.Format("SELECT TOP 1 ID FROM INSCON_MANUTENCAO M WHERE M.ID_PROCESSOLICITATORIO = {0}", pIdProcesso))

    End Function

    ''' <summary>
    ''' True when the process, matched by year and number, has a ViradaAnualProcesso row whose
    ''' dtAnoExercicioAnterior equals the year of this maintenance's date.
    ''' </summary>
    Public Shared Function ConsultaPossuiViradaAnualExercicioManutencao(pNumeroManutencao As Integer) As Boolean
        Dim SQL As New StringBuilder

        SQL.AppendLine("SELECT M.ID")
        SQL.AppendLine(" FROM INSCON_MANUTENCAO M ")
        SQL.AppendLine("INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = M.ID_PROCESSOLICITATORIO")
        SQL.AppendLine("INNER JOIN ViradaAnualProcesso V ")
        SQL.AppendLine("   ON V.dtAnoProcesso = PL.dtAnoProcesso")
        SQL.AppendLine("  AND V.nrProcesso = PL.nrProcesso")
        SQL.AppendLine("  AND V.dtAnoExercicioAnterior = YEAR(M.DATA_MANUTENCAO)")
        SQL.AppendLine("WHERE M.NUMERO = " & pNumeroManutencao)

        Return ConsultaTemRegistros(SQL.ToString)

    End Function

    Public Shared Function ExisteManutencaoPosterior(ByVal dadosComparacao As clsDadosComparacaoManutencaoPosterior) As Boolean

        Dim achouRegistro As Boolean

        Using SQL As New clsQuery
            SQL.Append(" SELECT TOP 1 IDO.DATA")
            SQL.Append("  FROM INSCON_MANUTENCAO IM  ")
            SQL.Append(" INNER JOIN INSCON_MANUT_ITEM_DESP_OCORRE IMIDO ON IMIDO.ID_INSCON_MANUTENCAO = IM.ID")
            SQL.Append(" INNER JOIN INSCON_ITEM_DESPESA_OCORRENCIA IDO ON IDO.ID = IMIDO.ID_INSCON_ITEM_DESPESA_OCORRE")
            SQL.Append(String.Format(" WHERE IDO.ID_INSCON_ITEM_DESPESA = {0}", dadosComparacao.IdInsconItemDespesa))
            ' Rows are ordered by the pair (DATA, ID): a row is later if its date is greater, or
            ' if the date is equal and the ID is greater. Example: with comparison date D and ID
            ' 10, a row at D with ID 12 counts, but one at D with ID 8 does not.
            SQL.Append(String.Format("   AND (IDO.DATA > {0} OR ", DataToSQL(dadosComparacao.DataOcorrenciaComparacao)))
            SQL.Append(String.Format("       (IDO.DATA = {0} AND IDO.ID > {1}))", DataToSQL(dadosComparacao.DataOcorrenciaComparacao), dadosComparacao.IdInsconItemDespesaOcorrenciaComparacao))

            ' Open must run before HasRecords is read; the Using block disposes the query
            ' afterwards.
            SQL.Open()
            achouRegistro = SQL.HasRecords
        End Using

        Return achouRegistro
    End Function

    ''' <summary>
    ''' Does nothing when no later record exists; otherwise it passes a deletion-refused message
    ''' naming descricaoItem to LancaMsgInterrupcao.
    ''' </summary>
    Public Shared Sub VerificaManutencaoPosterior(ByVal dadosComparacao As clsDadosComparacaoManutencaoPosterior, ByVal descricaoItem As String)

        If ExisteManutencaoPosterior(dadosComparacao) Then
            Dim msg As String

            msg = "Exclusão não permitida." & vbCrLf & vbCrLf & _
                  String.Format("Existe registro de Manutenção de Despesa em data posterior para o item {0}", descricaoItem)

            LancaMsgInterrupcao(msg)
        End If

    End Sub

    ''' <summary>
    ''' Holds the three values that ExisteManutencaoPosterior compares: the item to search, plus the
    ''' date and occurrence ID that serve as the reference point.
    ''' </summary>
    Public Class clsDadosComparacaoManutencaoPosterior
        Public Property IdInsconItemDespesa As Integer

        Public Property IdInsconItemDespesaOcorrenciaComparacao As Integer
        Public Property DataOcorrenciaComparacao As Date

    End Class

#Region "FixBugC39171_Suspensão de itens pela manutenção de despesa"
    ''' <summary>
    ''' Returns the latest maintenance date among maintenances that touched any item occurrence of
    ''' an expense with this process and ID_DESPESA. The joins run from maintenance through item
    ''' occurrence and item to the expense; TOP 1 with DESC order gives the newest date, read as a
    ''' nullable Date.
    ''' </summary>
    Public Shared Function RetornaDataUltimaManutencaoPorDespesa(ByVal idProcesso As Integer,
                                                                 ByVal idDespesa As Integer) As Date?
        Dim retorno As Date?
        Using SQL As New clsQuery
            SQL.Append("  SELECT TOP 1 IM.DATA_MANUTENCAO ")
            SQL.Append("  FROM INSCON_MANUTENCAO IM ")
            SQL.Append("  INNER Join INSCON_MANUT_ITEM_DESP_OCORRE IMIDO ON IMIDO.ID_INSCON_MANUTENCAO = IM.ID ")
            SQL.Append("  INNER Join INSCON_ITEM_DESPESA_OCORRENCIA IDO ON IDO.ID = IMIDO.ID_INSCON_ITEM_DESPESA_OCORRE ")
            SQL.Append("  INNER Join INSCON_ITEM_DESPESA IID ON IID.ID = IDO.ID_INSCON_ITEM_DESPESA ")
            SQL.Append("  INNER Join INSCON_DESPESA ID ON ID.ID = IID.ID_INSCON_DESPESA ")
            SQL.Append(String.Format(" WHERE ID.ID_PROCESSOLICITATORIO = {0} ", idProcesso))
            SQL.Append(String.Format("   and ID.ID_DESPESA = {0}", idDespesa))
            SQL.Append("  ORDER BY IM.DATA_MANUTENCAO DESC ")
            retorno = LerValorAsDate(SQL.SQL)
        End Using

        Return retorno
    End Function
#End Region

End Class
