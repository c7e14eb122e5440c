' Reads and writes the validity periods of the nature tables. Each row in NATUREZA_VIGENCIA ties a
' start date and an end date to a type-origin link, and the levels of that row in NATUREZA_NIVEL
' hold its code masks. Inicializar stores a reference date, a nature type and an origin, and the
' mask query and the ID lookups read them later, so callers must set that state first. The ID
' lookups come in two forms: methods that only return SQL text and methods that run it. One flag
' turns the start-date test into an exact match for a single build only. Single records are loaded
' by ID and saved through an update-or-insert container that returns the record's ID.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary

Public Class NaturezaVigenciaDAO

    ''' <summary>
    ''' Reference date, type and origin stored by Inicializar and read by the query builders below;
    ''' each keeps its default value until Inicializar runs.
    ''' </summary>
    Private glfDataVigencia As Date
    Private glfTipoNatureza As enuTipoNatureza
    Private glfOrigemNatureza As enuOrigemNatureza

    ''' <summary>
    ''' When True, the next obterSQLIdNaturezaVigencia build matches the start date exactly instead
    ''' of taking the latest start on or before the reference date.
    ''' </summary>
    Private glfBuscaVigenciaUnica As Boolean


    Sub New()

    End Sub

    ''' <summary>
    ''' Only stores the three values and always returns True; nothing is checked against the
    ''' database.
    ''' </summary>
    Public Function Inicializar(ByVal parDtVigencia As Date, ByVal parTipoNatureza As enuTipoNatureza, ByVal parOrigemNatureza As enuOrigemNatureza) As Boolean
        Me.glfDataVigencia = parDtVigencia
        Me.glfTipoNatureza = parTipoNatureza
        Me.glfOrigemNatureza = parOrigemNatureza
        Return True
    End Function

    ''' <summary>
    ''' Inserts a row whose ID the caller has already set, so the caller must supply a number not
    ''' yet used. The text and both dates go through the SQL adjusters, while the numeric IDs are
    ''' written as they are. Returns whatever supExecutaSQL reports.
    ''' </summary>
    Public Function InsereNaturezaVigencia(ByVal parNaturezaVigencia As NaturezaVigencia) As Boolean

        Return supExecutaSQL(" INSERT INTO dbo.NATUREZA_VIGENCIA (ID, DESCRICAO, DATA_INICIO_VIGENCIA, DATA_FINAL_VIGENCIA, ID_NATUREZA_TIPO_ORIGEM) VALUES ( " & _
                             String.Format(" {0}, ", parNaturezaVigencia.ID) & _
                             String.Format(" {0}, ", funSQLAjustaString_SQLSemConversao(parNaturezaVigencia.DESCRICAO)) & _
                             String.Format(" {0}, ", funSQLAjustaData_SQLSemConversao(parNaturezaVigencia.DATA_INICIO_VIGENCIA)) & _
                             String.Format(" {0}, ", funSQLAjustaData_SQLSemConversao(parNaturezaVigencia.DATA_FINAL_VIGENCIA)) & _
                             String.Format(" {0} ", parNaturezaVigencia.ID_NATUREZA_TIPO_ORIGEM) & _
                       " ) ", 512, glbDataBasePAODBC)

    End Function

    ''' <summary>
    ''' Fills the given object with the mask, dates, description and type-origin link of the period
    ''' that covers the stored reference date for the stored type and origin, then returns True. The
    ''' mask comes from the deepest level of that period (the highest NUMERO_NIVEL), with each '9'
    ''' turned into '#', so 9.9.99 becomes #.#.##. With no row, the function returns False.
    ''' </summary>
    Public Function ObterMascaraVigente(ByVal parNaturezaVigencia As clsNaturezaVigencia) As Boolean

        Dim rs As DAORecordset

        ' Any runtime error in the query or while reading the fields jumps to SemMascaraAtiva, so
        ' the method ends with False instead of raising.
        On Error GoTo SemMascaraAtiva

        If supConsultaSQL("  " & _
               "                                                                              " & _
               "                                                                              " & _
               "     SELECT NV.DATA_INICIO_VIGENCIA,                                          " & _
               "            NV.DATA_FINAL_VIGENCIA,                                           " & _
               "            NN.DESCRICAO,                                                     " & _
               "            REPLACE(NN.MASCARA_ATE_NIVEL, '9', '#') AS MASCARA_ATE_NIVEL,     " & _
               "            NV.ID_NATUREZA_TIPO_ORIGEM                                        " & _
               "       FROM NATUREZA_NIVEL NN                                                 " & _
               " INNER JOIN NATUREZA_VIGENCIA NV                                              " & _
               "         ON (NV.ID = NN.ID_NATUREZA_VIGENCIA)                                 " & _
               " INNER JOIN NATUREZA_TIPO_ORIGEM NTP                                          " & _
               "         ON (NTP.ID = NV.ID_NATUREZA_TIPO_ORIGEM)                             " & _
               " INNER JOIN NATUREZA_Origem Origem                                            " & _
               "         ON (Origem.ID = NTP.ID_NATUREZA_ORIGEM)                              " & _
               " INNER JOIN NATUREZA_Origem Tipo                                              " & _
               "         ON (Tipo.ID = NTP.ID_NATUREZA_TIPO)                                  " & _
               "      Where 1=1                                                               " & _
               "        and tIPO.Id = " & Me.glfTipoNatureza & "                                 " & _
               "        and Origem.Id = " & Me.glfOrigemNatureza & "                             " & _
               "        AND " & funSQLAjustaData(Me.glfDataVigencia) & "                           " & _
               "            BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA        " & _
               "        AND NN.NUMERO_NIVEL = (SELECT MAX(NN2.NUMERO_NIVEL)                   " & _
               "                                 FROM NATUREZA_NIVEL NN2                      " & _
               "                                Where NV.ID = NN2.ID_NATUREZA_VIGENCIA        " & _
               "                              )                                               " & _
               "                                                                              ", 0, glbDataBasePAODBC, rs) Then

            ' Only the first returned row is read; the recordset is closed only on this successful
            ' path.
            parNaturezaVigencia.Mascara = rs("MASCARA_ATE_NIVEL").Value
            parNaturezaVigencia.DataInicioVigencia = rs("DATA_INICIO_VIGENCIA").Value
            parNaturezaVigencia.DataFinalVigencia = rs("DATA_FINAL_VIGENCIA").Value
            parNaturezaVigencia.Descricao = rs("Descricao").Value
            parNaturezaVigencia.IdNaturezaTipoOrigem = rs("ID_NATUREZA_TIPO_ORIGEM").Value
            rs.Close()

            Return True

        End If

SemMascaraAtiva:

        parNaturezaVigencia = Nothing

    End Function

    ''' <summary>
    ''' Builds, without running it, the query for the period that covered the date one year before
    ''' the reference date for the stored origin. The nature type is left as the placeholder {0}, so
    ''' the caller must pass the text through String.Format with the type value before running it.
    ''' Example: a reference date in year N looks for the period covering the same day in year N-1.
    ''' </summary>
    Public Function obterSQLIdNaturezaVigenciaAnterior() As String

        Dim data As String = funSQLAjustaData_SQLSemConversao(Me.glfDataVigencia.AddYears(-1))

        Return "" & _
               "                                                                      " & _
               "    select                                                            " & _
               "           NV.ID                                                      " & _
               "      from NATUREZA_TIPO_ORIGEM NTPORI                                " & _
               "      join NATUREZA_TIPO NTP                                          " & _
               "        on NTPORI.ID_NATUREZA_TIPO = NTP.ID                           " & _
               "      join NATUREZA_ORIGEM NORI                                       " & _
               "        on NTPORI.ID_NATUREZA_ORIGEM = NORI.ID                        " & _
               "      join NATUREZA_VIGENCIA NV                                       " & _
               "        on NTPORI.ID = NV.ID_NATUREZA_TIPO_ORIGEM                     " & _
               "     WHERE 1=1                                                        " & _
               String.Format("      AND NORI.ID = {0}                        ", CInt(Me.glfOrigemNatureza)) & _
               "       AND NTP.ID = {0}                                               " & _
               String.Format("      and {0} between NV.DATA_INICIO_VIGENCIA  and NV.DATA_FINAL_VIGENCIA  ", data) & _
               "                                                                      "

    End Function

    ''' <summary>
    ''' Builds a query for the ID of the most recent period whose start date is on or before the
    ''' stored reference date, for the stored origin and the given type. TOP 1 with the descending
    ''' start order keeps only the latest one: periods starting in years N-1 and N, with a reference
    ''' date inside year N, give the one from year N.
    ''' </summary>
    Public Function obterSQLIdNaturezaVigencia(ByVal parTipoNatureza As enuTipoNatureza) As String

        Dim comandoSql As String = ""
        Dim operador As String = "<="

        comandoSql = comandoSql & _
               " SELECT TOP 1 NV.ID" & _
               "   from NATUREZA_TIPO_ORIGEM NTPORI" & _
               "   join NATUREZA_TIPO NTP" & _
               "     on NTPORI.ID_NATUREZA_TIPO = NTP.ID" & _
               "   join NATUREZA_ORIGEM NORI" & _
               "     on NTPORI.ID_NATUREZA_ORIGEM = NORI.ID" & _
               "   join NATUREZA_VIGENCIA NV" & _
               "     on NTPORI.ID = NV.ID_NATUREZA_TIPO_ORIGEM" & _
               "  WHERE 1=1" & _
               String.Format("   AND NORI.ID = {0}", CInt(Me.glfOrigemNatureza)) & _
               String.Format("    AND NTP.ID = {0}", parTipoNatureza.GetHashCode)

        ' With the flag set, the test becomes an exact start-date match, so only a period starting
        ' on the reference date itself is found.
        If Me.glfBuscaVigenciaUnica Then
            operador = "="
        End If

        comandoSql = comandoSql & _
               String.Format("   AND NV.DATA_INICIO_VIGENCIA {0} {1}", operador, funSQLAjustaData_SQLSemConversao(Me.glfDataVigencia)) & _
               "  ORDER BY DATA_INICIO_VIGENCIA DESC"

        ' Reset on every build, so the exact match asked for by
        ' obterSQLIdNaturezaVigenciaImportacao never carries into a later call.
        Me.glfBuscaVigenciaUnica = False

        Return comandoSql

    End Function

    ''' <summary>
    ''' Asks for the exact start-date match for every origin except Siope, which keeps the
    ''' on-or-before test, then builds the query. The origin argument only decides the flag; the
    ''' origin filter in the query still comes from the value stored by Inicializar.
    ''' </summary>
    Public Function obterSQLIdNaturezaVigenciaImportacao(ByVal parTipoNatureza As enuTipoNatureza, parOrigemNatureza As enuOrigemNatureza) As String
        Me.glfBuscaVigenciaUnica = parOrigemNatureza <> enuOrigemNatureza.Siope
        Return obterSQLIdNaturezaVigencia(parTipoNatureza)
    End Function

    ''' <summary>
    ''' Runs the query from obterSQLIdNaturezaVigencia and reads its ID column, passing -1 as the
    ''' value for the case with no row.
    ''' </summary>
    Public Function obterIdNaturezaVigencia(ByVal parTipoNatureza As enuTipoNatureza) As Int16

        Return supValorSQL(obterSQLIdNaturezaVigencia(parTipoNatureza), 512, glbDataBasePAODBC, "ID", CShort(-1))

    End Function

    ''' <summary>
    ''' Looks up the period whose date range contains the given date for one type-origin link,
    ''' without using the stored state. The -1 passed here is what the service's
    ''' InsereNaturezaVigencia tests for when deciding whether to create a period.
    ''' </summary>
    Public Function obterIdNaturezaVigencia(ByVal parData As Date, parOrigemTipoNaturesa As TipoOrigemNatureza) As Integer

        Return supValorSQL("" & _
                           " SELECT NV.ID " & _
                           "   from NATUREZA_VIGENCIA NV " & _
                           String.Format(" WHERE {0} BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA ", funSQLAjustaData_SQLSemConversao(parData)) & _
                           String.Format("   AND NV.ID_NATUREZA_TIPO_ORIGEM = {0} ", CInt(parOrigemTipoNaturesa)), 512, glbDataBasePAODBC, "ID", -1)

    End Function

    ''' <summary>
    ''' Loads one period by ID and copies its five columns from the container's current row into a
    ''' new object.
    ''' </summary>
    Public Function BuscaRegistro(ByVal parIdNaturezaVigencia As Int32) As NaturezaVigencia

        Dim cnt As clsContainer
        Dim sql As String = ""
        Dim nv_NaturezaVigencia As New NaturezaVigencia

        cnt = New clsContainer()

        sql = ""
        sql = sql & "                                                                      "
        sql = sql & "    select                                                            "
        sql = sql & "           NV.ID                                                      "
        sql = sql & "         , NV.DESCRICAO                                               "
        sql = sql & "         , NV.DATA_INICIO_VIGENCIA                                    "
        sql = sql & "         , NV.DATA_FINAL_VIGENCIA                                     "
        sql = sql & "         , NV.ID_NATUREZA_TIPO_ORIGEM                                 "
        sql = sql & "      from NATUREZA_VIGENCIA NV                                       "
        sql = sql & "     WHERE 1=1"
        sql = sql & String.Format("      AND NV.ID = {0}                            ", parIdNaturezaVigencia)
        sql = sql & "                                                                      "

        cnt.LoadFromSQL(sql, glbDataBasePAODBC)

        nv_NaturezaVigencia.ID = cnt.FieldByName("ID").AsInteger
        nv_NaturezaVigencia.DESCRICAO = cnt.FieldByName("DESCRICAO").AsString
        nv_NaturezaVigencia.DATA_INICIO_VIGENCIA = cnt.FieldByName("DATA_INICIO_VIGENCIA").AsDate
        nv_NaturezaVigencia.DATA_FINAL_VIGENCIA = cnt.FieldByName("DATA_FINAL_VIGENCIA").AsDate
        nv_NaturezaVigencia.ID_NATUREZA_TIPO_ORIGEM = cnt.FieldByName("ID_NATUREZA_TIPO_ORIGEM").AsInteger

        Return nv_NaturezaVigencia

    End Function

    ''' <summary>
    ''' Saves a period through the update-or-insert container, with the start date and the
    ''' type-origin link as key fields and ID as the generated ID column. Returns the ID held by the
    ''' container after execution. On an exception the message goes to TratamentoExcecoes and 0 is
    ''' returned, which the service treats as failure.
    ''' </summary>
    Public Function InsereAltera(ByVal parNaturezaVigencia As NaturezaVigencia) As Int32

        Try
            Dim CSSQL As New clsContainerDB()

            CSSQL.Inicializar("NATUREZA_VIGENCIA", enuBancoFinanceira.financeiro, 512)
            CSSQL.CamposChave = "DATA_INICIO_VIGENCIA,ID_NATUREZA_TIPO_ORIGEM"
            CSSQL.CampoID = "ID"
            CSSQL.GeraId = True
            CSSQL.Servico = enumContainerDBServico.enuUpdateInsert

            CSSQL("ID").AsInteger = parNaturezaVigencia.ID
            CSSQL("DESCRICAO").AsString = parNaturezaVigencia.DESCRICAO
            CSSQL("DATA_INICIO_VIGENCIA").AsDate = parNaturezaVigencia.DATA_INICIO_VIGENCIA
            CSSQL("DATA_FINAL_VIGENCIA").AsDate = parNaturezaVigencia.DATA_FINAL_VIGENCIA
            CSSQL("ID_NATUREZA_TIPO_ORIGEM").AsInteger = parNaturezaVigencia.ID_NATUREZA_TIPO_ORIGEM

            ' A failed execution is reported through TratamentoExcecoes before the ID is read
            ' back.
            If Not CSSQL.Executar Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar a vigência da natureza.")
            End If

            InsereAltera = CSSQL("ID").AsInteger

        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
            InsereAltera = 0
        End Try

    End Function

End Class
