' Reads and writes the CRONOGRAMADESEMBOLSO table, which holds one estimated value per month for a
' process, expense, resource source, application, exercise year and commitment. The instance side
' of clsCronogramaDesembolso loads the months of one commitment into ListaMeses. Its shared
' methods insert one row per month, delete a process's rows, and set a reserve number on rows that
' still hold zero. clsListaMesCronograma keeps clsMesCronograma items, sorts them by month and
' renders them as a two-column text table.
Imports System.Text
Imports Newtonsoft.Json
Imports [AS].Comum
Imports SULibrary

Public Class clsCronogramaDesembolso

    ''' <summary>
    ''' Stays Nothing until CarregaListaMesesEmpenho runs or the setter assigns a list.
    ''' </summary>
    Private glfListaMeses As List(Of clsMesCronograma)

    Public Sub New()

    End Sub

    Public Property ListaMeses() As List(Of clsMesCronograma)
        Get
            Return glfListaMeses
        End Get
        Set(ByVal value As List(Of clsMesCronograma))
            glfListaMeses = value
        End Set
    End Property

    ''' <summary>
    ''' Loads only rows matching commitment year, commitment number and reserve number, one item per
    ''' row in the order the query returns them.
    ''' </summary>
    Public Sub CarregaListaMesesEmpenho(ByVal pAnoEmpenho As Short,
                                        ByVal pNrEmpenho As Integer,
                                        ByVal pNrReservaSaldoCP As Integer)
        Try

            ' The list is replaced before querying. A failed query leaves it empty, and an
            ' exception while reading leaves whatever months were read before it.
            glfListaMeses = New List(Of clsMesCronograma)

            Dim strSQL As New StringBuilder(String.Empty)
            Dim rsTemp As DAORecordset

            strSQL.AppendLine("SELECT Mes, vlrEstimadoMes ")
            strSQL.AppendLine("  FROM CRONOGRAMADESEMBOLSO")
            strSQL.AppendLine(String.Format("WHERE dtAnoEmpenho = {0}", pAnoEmpenho))
            strSQL.AppendLine(String.Format("  AND nrEmpenho = {0}", pNrEmpenho))
            strSQL.AppendLine(String.Format("  AND nrReservaSaldoCP = {0}", pNrReservaSaldoCP))

            ' When supConsultaSQL returns False the method returns with the empty list and never
            ' touches rsTemp.
            If Not supConsultaSQL(strSQL.ToString, 0, glbDataBaseODBC, rsTemp) Then
                Exit Sub
            End If

            While Not rsTemp.EOF
                ' CShort and CDbl throw on a null column value, which ends the loop in the Catch
                ' block.
                glfListaMeses.Add(New clsMesCronograma(CShort(rsTemp.Field("mes").Value), CDbl(rsTemp.Field("vlrEstimadoMes").Value)))
                rsTemp.MoveNext()
            End While
            rsTemp.Close()

        Catch ex As Exception
            ' The error is handed to supTrataErro and not rethrown, so callers get no exception
            ' from this method.
            Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Issues one INSERT per month, each run separately through clsSQL.Executa. An empty list
    ''' writes nothing. A failure partway leaves earlier months inserted, as far as this code shows.
    ''' </summary>
    Public Shared Sub Grava(ByVal pProcessoLicitatorio As clsProcessoLicitatorioReduzido,
                            ByVal pAnoExercicio As Short,
                            ByVal pAnoPedidoEmpenho As Short,
                            ByVal pNumeroPedidoEmpenho As Integer,
                            ByVal pCodigoDespesa As Integer,
                            ByVal pCodigoFonteRecurso As Integer,
                            ByVal pCodigoAplicacao As Integer,
                            ByVal pListaCronograma As List(Of clsMesCronograma),
                            ByVal pNumeroReservaCP As Integer)
        Dim strSQL As New StringBuilder(String.Empty)
        For Each loopCronograma As clsMesCronograma In pListaCronograma
            ' The builder is reused across iterations, so it must be cleared or each INSERT would
            ' carry the previous statements.
            strSQL.Clear()
            strSQL.AppendLine("INSERT INTO CRONOGRAMADESEMBOLSO (dtAnoProcesso, ")
            strSQL.AppendLine(" cdTipoProcesso, ")
            strSQL.AppendLine(" nrProcesso, ")
            strSQL.AppendLine(" cdDespesa, ")
            strSQL.AppendLine(" cdFonteRecurso, ")
            strSQL.AppendLine(" cdAplicacao, ")
            strSQL.AppendLine(" Mes, ")
            strSQL.AppendLine(" vlrEstimadoMes, ")
            strSQL.AppendLine(" dtAnoEmpenho, ")
            strSQL.AppendLine(" nrEmpenho, ")
            strSQL.AppendLine(" dtAnoExercicio, ")
            strSQL.AppendLine(" idTipoLancamento, ")
            strSQL.AppendLine(" nrReservaSaldoCP) ")

            strSQL.AppendLine(String.Format(" VALUES ({0}", fugAjustaCampoSQL(pProcessoLicitatorio.AnoProcesso.ToString, SULibrary.enuContainerDataType.trINTEIRO_CURTO, False)))
            strSQL.AppendLine(String.Format(", {0}", fugAjustaCampoSQL(pProcessoLicitatorio.CodigoTipoProcesso.ToString, SULibrary.enuContainerDataType.trINTEIRO_CURTO, False)))
            strSQL.AppendLine(String.Format(", {0}", fugAjustaCampoSQL(pProcessoLicitatorio.NumeroProcesso.ToString, SULibrary.enuContainerDataType.trINTEIRO_CURTO, False)))
            strSQL.AppendLine(String.Format(", {0}", fugAjustaCampoSQL(pCodigoDespesa.ToString, SULibrary.enuContainerDataType.trINTEIRO_CURTO, False)))
            strSQL.AppendLine(String.Format(", {0}", fugAjustaCampoSQL(pCodigoFonteRecurso.ToString, SULibrary.enuContainerDataType.trINTEIRO_CURTO, False)))
            strSQL.AppendLine(String.Format(", {0}", fugAjustaCampoSQL(pCodigoAplicacao.ToString, SULibrary.enuContainerDataType.trINTEIRO_CURTO, False)))
            strSQL.AppendLine(String.Format(", {0}", fugAjustaCampoSQL(loopCronograma.Mes.ToString, SULibrary.enuContainerDataType.trINTEIRO_CURTO, False)))
            ' The monthly value is rounded to two places before formatting, for example 1234.567
            ' becomes 1234.57.
            strSQL.AppendLine(String.Format(", {0}", fugAjustaCampoSQL(Global.[AS].Comum.clsFormataNumero.Round(loopCronograma.ValorCronograma, 2).ToString, SULibrary.enuContainerDataType.trNUMERICO, False)))
            ' Commitment year, commitment number, exercise year and reserve number are written
            ' straight from the parameters. They do not pass through fugAjustaCampoSQL like the
            ' columns above.
            strSQL.AppendLine(String.Format(", {0}", pAnoPedidoEmpenho))
            strSQL.AppendLine(String.Format(", {0}", pNumeroPedidoEmpenho))
            strSQL.AppendLine(String.Format(", {0}", pAnoExercicio))
            ' idTipoLancamento is always 1 for rows written here.
            strSQL.AppendLine(", 1 ")
            strSQL.AppendLine(String.Format(", {0})", pNumeroReservaCP))
            Global.[AS].Comum.clsSQL.Executa(strSQL.ToString, 0)
        Next

    End Sub

    ''' <summary>
    ''' Deletes every month for one process, expense, resource source and application within an
    ''' exercise year, whatever their commitment or reserve number.
    ''' </summary>
    Public Shared Sub Exclui(ByVal pAnoProcesso As Short, ByVal pCodigoTipoProcesso As Short, ByVal pNumeroProcesso As Integer,
                             ByVal pAnoExercicio As Short,
                             ByVal pCodigoDespesa As Integer, ByVal pCodigoFonteRecurso As Integer, ByVal pCodigoAplicacao As Integer)

        Dim strSQL As New StringBuilder(String.Empty)

        strSQL.Clear()
        strSQL.AppendLine(" DELETE FROM CRONOGRAMADESEMBOLSO ")
        strSQL.AppendLine(String.Format(" WHERE dtAnoProcesso = {0}", fugAjustaCampoSQL(pAnoProcesso.ToString, SULibrary.enuContainerDataType.trINTEIRO_CURTO, False)))
        strSQL.AppendLine(String.Format("   AND cdTipoProcesso = {0}", fugAjustaCampoSQL(pCodigoTipoProcesso.ToString, SULibrary.enuContainerDataType.trINTEIRO_CURTO, False)))
        strSQL.AppendLine(String.Format("   AND nrProcesso = {0}", fugAjustaCampoSQL(pNumeroProcesso.ToString, SULibrary.enuContainerDataType.trINTEIRO_CURTO, False)))
        strSQL.AppendLine(String.Format("   AND dtAnoExercicio = {0}", fugAjustaCampoSQL(pAnoExercicio.ToString, SULibrary.enuContainerDataType.trINTEIRO_CURTO, False)))
        strSQL.AppendLine(String.Format("   AND cdDespesa = {0}", fugAjustaCampoSQL(pCodigoDespesa.ToString, SULibrary.enuContainerDataType.trINTEIRO_CURTO, False)))
        strSQL.AppendLine(String.Format("   AND cdFonteRecurso = {0}", fugAjustaCampoSQL(pCodigoFonteRecurso.ToString, SULibrary.enuContainerDataType.trINTEIRO_CURTO, False)))
        strSQL.AppendLine(String.Format("   AND cdAplicacao = {0}", fugAjustaCampoSQL(pCodigoAplicacao.ToString, SULibrary.enuContainerDataType.trINTEIRO_CURTO, False)))
        Global.[AS].Comum.clsSQL.Executa(strSQL.ToString, 0)
    End Sub

    ''' <summary>
    ''' Stamps pNumeroReservaCP onto matching rows. The commitment-year and commitment-number
    ''' parameters are not used in the filter.
    ''' </summary>
    Public Shared Sub AtualizaNumeroReserva(ByVal pAnoProcesso As Short, ByVal pCodigoTipoProcesso As Short, ByVal pNumeroProcesso As Integer,
                             ByVal pAnoExercicio As Short, ByVal pAnoPedidoEmpenho As Short, ByVal pNumeroPedidoEmpenho As Integer,
                             ByVal pCodigoDespesa As Integer, ByVal pCodigoFonteRecurso As Integer, ByVal pCodigoAplicacao As Integer,
                             ByVal pNumeroReservaCP As Integer)
        Dim strSQL As New StringBuilder(String.Empty)

        strSQL.Clear()
        strSQL.AppendLine(" UPDATE CRONOGRAMADESEMBOLSO SET ")
        strSQL.AppendLine(String.Format(" nrReservaSaldoCP = {0}", fugAjustaCampoSQL(pNumeroReservaCP.ToString, SULibrary.enuContainerDataType.trINTEIRO_CURTO, False)))
        strSQL.AppendLine(String.Format(" WHERE dtAnoProcesso = {0}", fugAjustaCampoSQL(pAnoProcesso.ToString, SULibrary.enuContainerDataType.trINTEIRO_CURTO, False)))
        strSQL.AppendLine(String.Format("   AND cdTipoProcesso = {0}", fugAjustaCampoSQL(pCodigoTipoProcesso.ToString, SULibrary.enuContainerDataType.trINTEIRO_CURTO, False)))
        strSQL.AppendLine(String.Format("   AND nrProcesso = {0}", fugAjustaCampoSQL(pNumeroProcesso.ToString, SULibrary.enuContainerDataType.trINTEIRO_CURTO, False)))
        strSQL.AppendLine(String.Format("   AND dtAnoExercicio = {0}", fugAjustaCampoSQL(pAnoExercicio.ToString, SULibrary.enuContainerDataType.trINTEIRO_CURTO, False)))
        strSQL.AppendLine(String.Format("   AND cdDespesa = {0}", fugAjustaCampoSQL(pCodigoDespesa.ToString, SULibrary.enuContainerDataType.trINTEIRO_CURTO, False)))
        strSQL.AppendLine(String.Format("   AND cdFonteRecurso = {0}", fugAjustaCampoSQL(pCodigoFonteRecurso.ToString, SULibrary.enuContainerDataType.trINTEIRO_CURTO, False)))
        strSQL.AppendLine(String.Format("   AND cdAplicacao = {0}", fugAjustaCampoSQL(pCodigoAplicacao.ToString, SULibrary.enuContainerDataType.trINTEIRO_CURTO, False)))
        ' Only rows still at reserve 0 change, so a row already tied to a reserve keeps it.
        ' Calling again with another number has no effect on rows updated earlier.
        strSQL.AppendLine("    AND nrReservaSaldoCP = 0 ")
        Global.[AS].Comum.clsSQL.Executa(strSQL.ToString, 0)
    End Sub
    ''' <summary>
    ''' Removes a process's rows by joining on year and number only, not on type. Rows with
    ''' cdTipoProcesso 99 are kept.
    ''' </summary>
    Public Shared Sub ExcluiRegistrosCronogramaProcesso(ByVal pIdProcesso As Integer)

        clsSQL.Executa(String.Format("DELETE C FROM CRONOGRAMADESEMBOLSO C INNER JOIN PROCESSOLICITATORIO PL ON PL.dtAnoProcesso = C.dtAnoProcesso AND PL.nrProcesso = C.nrProcesso " & vbCrLf &
                                     "                          WHERE PL.PKID = {0} AND C.cdTipoProcesso <> 99", pIdProcesso), 0)
    End Sub


End Class

''' <summary>
''' Typed list of monthly schedule entries built on clsListaObj, whose glpLista holds the items.
''' </summary>
Public Class clsListaMesCronograma
    Inherits clsListaObj(Of clsMesCronograma)
    Public Sub New()
        MyBase.New(New List(Of clsMesCronograma))
    End Sub

    ''' <summary>
    ''' Replaces glpLista with a new list in ascending month order. OrderBy keeps entries with the
    ''' same month in their prior order.
    ''' </summary>
    Public Overrides Sub OrdenaPadrao()
        glpLista = glpLista.OrderBy(Function(x) x.Mes).ToList()
    End Sub

    ''' <summary>
    ''' Returns an empty string for a missing or empty list. Otherwise it returns a header line and
    ''' one line per entry, in the list's current order, which is unsorted unless OrdenaPadrao ran
    ''' first.
    ''' </summary>
    Public Function RetornaCronogramaDesembolsoString() As String

        If glpLista Is Nothing OrElse glpLista.Count = 0 Then
            Return String.Empty
        End If

        Dim _sbCronograma As New StringBuilder(String.Empty)

        _sbCronograma.AppendLine("Mês Valor")
        For Each vlMesCronograma As clsMesCronograma In glpLista
            ' The month is left-aligned and padded with spaces to six characters, then the value
            ' is written with two decimals in the current culture. For example, month 3 with 1500
            ' gives "3     1500.00" where the decimal separator is a dot.
            _sbCronograma.AppendLine(String.Format("{0}{1}", vlMesCronograma.Mes.ToString & New String(" "c, 6 - Len(vlMesCronograma.Mes.ToString)), vlMesCronograma.ValorCronograma.ToString("F2")))
        Next

        Return _sbCronograma.ToString

    End Function

End Class
