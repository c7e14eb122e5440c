' Reads and writes financial-investment types in TIPO_APLICACAO_FINANCEIRA, which keeps one row
' per code and validity start date. Loading picks, for each active code above zero, the version in
' force on 31 December of glbExercicio and can limit the result to a comma list of codes. Saving
' updates or inserts by code and validity date.
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports SULibrary.SQL
Imports GARMETIX.Financeira.Dominio.Dados

Public Class AplicacaoFinanceiraDAO

    Public Function ObterSQL_CarregaValores(
           ByVal parListaCodigos As String) As String
        Dim varSQL As String

        varSQL = "SELECT * FROM TIPO_APLICACAO_FINANCEIRA"
        varSQL = varSQL & " WHERE ATIVADA = 'S'"
        varSQL = varSQL & "   AND CODIGO > 0"
        ' The correlated MAX keeps, for each code, only the newest validity start on or before the
        ' year's end. For example, with rows from 01/01/2022 and 01/07/2024 and exercise 2023,
        ' only the 2022 row remains.
        varSQL = varSQL & "   AND DATA_INICIO_VIGENCIA = (SELECT MAX(DATA_INICIO_VIGENCIA)"
        varSQL = varSQL & "                                 FROM TIPO_APLICACAO_FINANCEIRA Vigencia"
        varSQL = varSQL & "                                WHERE Vigencia.CODIGO = TIPO_APLICACAO_FINANCEIRA.CODIGO"
        varSQL = varSQL & "                                  AND Vigencia.DATA_INICIO_VIGENCIA <= " & funSQLAjustaData("31/12/" & glbExercicio)
        varSQL = varSQL & "                              )"


        If parListaCodigos <> "" Then
            ' The list is rebuilt from numbers only before it goes into the IN clause.
            varSQL = varSQL & " AND CODIGO IN (" & funFiltrarCodigosNumericos(parListaCodigos) & ")"
        End If

        Return varSQL
    End Function

    ''' <summary>
    ''' Keeps only the items that parse as Long, written in invariant form. For example, "3, x, 05"
    ''' becomes "3,5".
    ''' </summary>
    Private Function funFiltrarCodigosNumericos(ByVal parListaCodigos As String) As String
        Dim varCodigos As New List(Of String)
        Dim varValor As Long

        For Each varItem As String In parListaCodigos.Split(","c)
            If Long.TryParse(varItem.Trim(), varValor) Then
                varCodigos.Add(varValor.ToString(Globalization.CultureInfo.InvariantCulture))
            End If
        Next

        If varCodigos.Count = 0 Then
            ' "0" keeps the IN clause valid. It matches no row because the query already requires
            ' CODIGO > 0.
            Return "0"
        End If

        Return String.Join(",", varCodigos)
    End Function

    Public Function GravaTipoAplicacaoFinanceira(ByVal parCodigo As Int16, ByVal parDtVigencia As Date, ByVal parDescricao As String, ByVal parAtivada As String) As Boolean
        Dim varContainer As clsContainerDB

        varContainer = New clsContainerDB
        varContainer.Inicializar("TIPO_APLICACAO_FINANCEIRA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.Contabilidade, TipoParametro.tpInsert)
        varContainer.CampoID = "ID"
        ' CODIGO plus DATA_INICIO_VIGENCIA identify the row for the update-or-insert. A new
        ' validity date for an existing code adds a version instead of overwriting it.
        varContainer.CamposChave = "CODIGO,DATA_INICIO_VIGENCIA"
        varContainer.Servico = enumContainerDBServico.enuUpdateInsert

        If parCodigo > 0 Then
            varContainer.GeraId = True
        End If

        varContainer.FieldByName("CODIGO").AsInteger = parCodigo
        varContainer.FieldByName("DESCRICAO").AsString = parDescricao
        varContainer.FieldByName("DATA_INICIO_VIGENCIA").AsDate = parDtVigencia
        varContainer.FieldByName("ATIVADA").AsString = parAtivada

        Return varContainer.Executar
    End Function

    Public Function CarregaValores(ByVal parListaCodigos As String, ByVal parDados As SULibrary.clsContainer) As Boolean
        Dim varRecordset As VBLibrary.DAORecordset
        Dim varSQL As String

        varSQL = ObterSQL_CarregaValores(parListaCodigos)

        If Not supConsultaSQL(varSQL, enuexecutacons.Sincrona, glbDataBasePAODBC, varRecordset) Then
            Return False
        Else
            ' The recordset is loaded into the caller's container and closed only on success.
            parDados.LoadFromRecordset(varRecordset, False)
            varRecordset.Close()
        End If

        Return True
    End Function

    Public Function CarregaValoresID(ByVal parID As Int32, ByVal parDados As SULibrary.clsContainer) As Boolean
        Dim varRecordset As VBLibrary.DAORecordset
        Dim varSQL As String

        varSQL = "SELECT * FROM TIPO_APLICACAO_FINANCEIRA"
        varSQL = varSQL & " WHERE ID = " & CStr(parID)

        If Not supConsultaSQL(varSQL, enuexecutacons.Sincrona, glbDataBasePAODBC, varRecordset) Then
            Return False
        Else
            parDados.LoadFromRecordset(varRecordset, False)
            varRecordset.Close()
        End If

        Return True
    End Function

End Class
