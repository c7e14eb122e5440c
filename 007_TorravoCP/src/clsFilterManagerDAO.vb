' Stores each user's saved filter settings for forms in five tables: forms (FORMULARIO, keyed by
' CODIGO, which holds the form's Name), fields per form (FORMULARIO_CAMPO, keyed by NOME), named
' configurations per form and user (FORMULARIO_CONFIGURACAO), and two value tables.
' FORMULARIO_CAMPO_VALOR_SIMPLES holds one value per field and configuration, and
' FORMULARIO_CAMPO_VALOR_GRADE can hold many rows per field and configuration. The form row must
' be written before its configurations or fields, because those writers look up the parent ID and
' stop without inserting when it is absent. Value methods resolve configuration and field IDs
' through the two private Retorna lookups. New IDs come from fugObterProximaNumeracao, with a
' separate counter per table, and text is escaped before it is concatenated into SQL.
Option Explicit On

Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Friend Class clsFilterManagerDAO

    ''' <summary>
    ''' Reads the late-bound Name of parFormulario and checks whether a FORMULARIO row has that
    ''' CODIGO. A failed load or a handled error leaves the result False.
    ''' </summary>
    Public Function ExisteFormulario(ByVal parFormulario) As Boolean

        Dim mstrSQL As String = ""
        Dim mrsTemp As New SULibrary.clsContainer

        On Error GoTo Erro

        ExisteFormulario = False

        mstrSQL = "SELECT 1 "
        mstrSQL = mstrSQL & "  FROM FORMULARIO "
        mstrSQL = mstrSQL & " WHERE CODIGO = " & "'" & supDuplicaAspas(parFormulario.Name) & "'"

        ' A load that fails keeps False. A load that succeeds but returns no rows leaves EOF set,
        ' which also gives False.
        If mrsTemp.LoadFromSQL(mstrSQL, glbDataBasePAODBC, 0, False) Then
            ExisteFormulario = Not mrsTemp.EOF
        End If

        Exit Function
Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Inserts the form row, with the object's Name as CODIGO and its Caption as NOME. No existence
    ''' check is made here; ExisteFormulario is the check paired with it.
    ''' </summary>
    Public Function GravaFormulario(ByVal parFormulario) As Boolean

        Try

            GravaFormulario = False

            ' The new ID comes from the FormularioCP counter. If the statement fails, the early
            ' exit returns the False set above.
            If Not SULibrary.supCreateRecordset("INSERT INTO FORMULARIO (ID, CODIGO, NOME)" & _
                                   " VALUES ( " & fugObterProximaNumeracao(enumProximaNumeracao.FormularioCP, , -1) & ", " & _
                                   "'" & supDuplicaAspas(parFormulario.Name) & "', " & _
                                   "'" & supDuplicaAspas(parFormulario.Caption) & "')", 0, SULibrary.glbDatabase, glbDataBasePAODBC, , SULibrary.glbPlataforma) Then Exit Function

            GravaFormulario = True

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' A configuration is identified by three values together: form code, configuration name and
    ''' user code. The same name can therefore exist separately for each user.
    ''' </summary>
    Public Function ExisteFormularioConfiguracao(ByVal parFormulario As Object, ByVal parnmConfiguracao As String, ByVal parcdUsuario As String) As Boolean

        Dim mstrSQL As String = ""
        Dim mrsTemp As New SULibrary.clsContainer

        On Error GoTo Erro

        ExisteFormularioConfiguracao = False

        mstrSQL = "SELECT FC.ID "
        mstrSQL = mstrSQL & "  FROM FORMULARIO_CONFIGURACAO FC"
        mstrSQL = mstrSQL & " INNER JOIN FORMULARIO F"
        mstrSQL = mstrSQL & "    ON F.ID = FC.ID_FORMULARIO"
        mstrSQL = mstrSQL & " WHERE F.CODIGO = " & "'" & supDuplicaAspas(parFormulario.Name) & "'"
        mstrSQL = mstrSQL & "   AND FC.NOME = " & "'" & supDuplicaAspas(parnmConfiguracao) & "'"
        mstrSQL = mstrSQL & "   AND FC.CD_USUARIO = '" & supDuplicaAspas(parcdUsuario) & "'"

        If mrsTemp.LoadFromSQL(mstrSQL, glbDataBasePAODBC, 0, False) Then
            ExisteFormularioConfiguracao = Not mrsTemp.EOF
        End If

        Exit Function
Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Looks up the parent form ID first. If the form is not registered, the function returns False
    ''' and inserts nothing, so GravaFormulario must run before this.
    ''' </summary>
    Public Function GravaFormularioConfiguracao(ByVal parFormulario As Object, ByVal parnmConfiguracao As String, ByVal parcdUsuario As String) As Boolean

        Dim mstrSQL As String = ""
        Dim mrsTemp As New SULibrary.clsContainer

        On Error GoTo Erro

        GravaFormularioConfiguracao = False

        mstrSQL = "SELECT ID "
        mstrSQL = mstrSQL & "  FROM FORMULARIO "
        mstrSQL = mstrSQL & " WHERE CODIGO = " & "'" & supDuplicaAspas(parFormulario.Name) & "'"
        If Not mrsTemp.LoadFromSQL(mstrSQL, glbDataBasePAODBC, 0, False) Then Exit Function
        If mrsTemp.EOF Then Exit Function

        ' The configuration ID comes from the FormularioCPConfiguracao counter. The form ID is
        ' read from the lookup row still held in mrsTemp.
        mstrSQL = "INSERT INTO FORMULARIO_CONFIGURACAO (ID, ID_FORMULARIO, NOME, CD_USUARIO)"
        mstrSQL = mstrSQL & " VALUES ( "
        mstrSQL = mstrSQL & fugObterProximaNumeracao(enumProximaNumeracao.FormularioCPConfiguracao, , -1) & ", "
        mstrSQL = mstrSQL & mrsTemp.FieldByName("ID").AsInteger & ", "
        mstrSQL = mstrSQL & "'" & supDuplicaAspas(parnmConfiguracao) & "', "
        mstrSQL = mstrSQL & "'" & supDuplicaAspas(parcdUsuario) & "') "

        If Not SULibrary.supCreateRecordset(mstrSQL, 0, SULibrary.glbDatabase, glbDataBasePAODBC, , SULibrary.glbPlataforma) Then Exit Function

        GravaFormularioConfiguracao = True

        Exit Function
Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Resolves a configuration ID from form code, configuration name and user. True means only
    ''' that the query ran: when no row matches, it still returns True, with parOutIdConfiguracao
    ''' left at 0.
    ''' </summary>
    Private Function RetornaFormularioConfiguracao(ByVal parcdFormulario As String, ByVal parnmConfiguracao As String, ByVal parcdUsuario As String, ByRef parOutIdConfiguracao As Integer) As Boolean

        Dim mstrSQL As String = ""
        Dim mrsTemp As New SULibrary.clsContainer

        On Error GoTo Erro

        RetornaFormularioConfiguracao = False
        ' Reset to 0 first, so the caller gets 0 both when the load fails and when no row matches.
        parOutIdConfiguracao = 0

        mstrSQL = "SELECT FC.ID "
        mstrSQL = mstrSQL & "   FROM FORMULARIO_CONFIGURACAO FC"
        mstrSQL = mstrSQL & "  INNER JOIN FORMULARIO F"
        mstrSQL = mstrSQL & "     ON F.ID = FC.ID_FORMULARIO "
        mstrSQL = mstrSQL & "  WHERE F.CODIGO = '" & supDuplicaAspas(parcdFormulario) & "'"
        mstrSQL = mstrSQL & "    AND FC.NOME = '" & supDuplicaAspas(parnmConfiguracao) & "'"
        mstrSQL = mstrSQL & "    AND FC.CD_USUARIO = '" & supDuplicaAspas(parcdUsuario) & "'"

        If Not mrsTemp.LoadFromSQL(mstrSQL, glbDataBasePAODBC, 0, False) Then Exit Function

        If Not mrsTemp.EOF Then
            parOutIdConfiguracao = mrsTemp.FieldByName("ID").AsInteger
        End If

        RetornaFormularioConfiguracao = True

        Exit Function
Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' A field is identified by form code plus field NOME. Two columns are selected, but only
    ''' whether any row came back is used.
    ''' </summary>
    Public Function ExisteFormularioCampo(ByVal parFormulario As Object, ByVal parNomeCampo As String) As Boolean

        Dim mstrSQL As String = ""
        Dim mrsTemp As New SULibrary.clsContainer

        On Error GoTo Erro

        ExisteFormularioCampo = False

        mstrSQL = "SELECT FC.ID_FORMULARIO, FC.ID "
        mstrSQL = mstrSQL & "  FROM FORMULARIO_CAMPO FC"
        mstrSQL = mstrSQL & " INNER JOIN FORMULARIO F"
        mstrSQL = mstrSQL & "    ON F.ID = FC.ID_FORMULARIO"
        mstrSQL = mstrSQL & " WHERE F.CODIGO = " & "'" & supDuplicaAspas(parFormulario.Name) & "'"
        mstrSQL = mstrSQL & "   AND FC.NOME = " & "'" & supDuplicaAspas(parNomeCampo) & "'"

        If mrsTemp.LoadFromSQL(mstrSQL, glbDataBasePAODBC, 0, False) Then
            ExisteFormularioCampo = Not mrsTemp.EOF
        End If

        Exit Function
Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Both arguments are late-bound. The field's Name becomes NOME and its Tag becomes DESCRICAO.
    ''' As with configurations, the form must already be registered or nothing is inserted.
    ''' </summary>
    Public Function GravaFormularioCampo(ByVal parFormulario, ByVal parCampo) As Boolean

        Dim mstrSQL As String = ""
        Dim mrsTemp As New SULibrary.clsContainer

        On Error GoTo Erro

        GravaFormularioCampo = False

        mstrSQL = "SELECT ID "
        mstrSQL = mstrSQL & "  FROM FORMULARIO "
        mstrSQL = mstrSQL & " WHERE CODIGO = " & "'" & supDuplicaAspas(parFormulario.Name) & "'"
        If Not mrsTemp.LoadFromSQL(mstrSQL, glbDataBasePAODBC, 0, False) Then Exit Function
        If mrsTemp.EOF Then Exit Function

        mstrSQL = "INSERT INTO FORMULARIO_CAMPO (ID, ID_FORMULARIO, NOME, DESCRICAO, TIPO)"
        mstrSQL = mstrSQL & " VALUES( "
        mstrSQL = mstrSQL & fugObterProximaNumeracao(enumProximaNumeracao.FormularioCPCampo, , -1) & ", "
        mstrSQL = mstrSQL & mrsTemp.FieldByName("ID").AsInteger & ", "
        mstrSQL = mstrSQL & "'" & supDuplicaAspas(parCampo.Name) & "', "
        mstrSQL = mstrSQL & "'" & supDuplicaAspas(parCampo.Tag) & "', "
        ' TIPO is always written as an empty string.
        mstrSQL = mstrSQL & "'')"

        If Not SULibrary.supCreateRecordset(mstrSQL, 0, SULibrary.glbDatabase, glbDataBasePAODBC, , SULibrary.glbPlataforma) Then Exit Function

        GravaFormularioCampo = True

        Exit Function
Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Follows the same contract as RetornaFormularioConfiguracao: True when the query ran, with
    ''' parOutIdCampo left at 0 if no field of that name exists for the form.
    ''' </summary>
    Private Function RetornaFormularioCampo(ByVal parcdFormulario As String, ByVal parnmCampo As String, ByRef parOutIdCampo As Integer) As Boolean

        Dim mstrSQL As String = ""
        Dim mrsTemp As New SULibrary.clsContainer

        On Error GoTo Erro

        RetornaFormularioCampo = False
        parOutIdCampo = 0

        mstrSQL = "SELECT FC.ID"
        mstrSQL = mstrSQL & "   FROM FORMULARIO_CAMPO FC"
        mstrSQL = mstrSQL & "  INNER JOIN FORMULARIO F"
        mstrSQL = mstrSQL & "     ON F.ID = FC.ID_FORMULARIO"
        mstrSQL = mstrSQL & "  WHERE F.CODIGO = '" & supDuplicaAspas(parcdFormulario) & "'"
        mstrSQL = mstrSQL & "    AND FC.NOME = '" & supDuplicaAspas(parnmCampo) & "'"

        If Not mrsTemp.LoadFromSQL(mstrSQL, glbDataBasePAODBC, 0, False) Then Exit Function

        If Not mrsTemp.EOF Then
            parOutIdCampo = mrsTemp.FieldByName("ID").AsInteger
        End If

        RetornaFormularioCampo = True

        Exit Function
Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Writes one simple value for a field in a configuration, as insert-or-update. Example: with
    ''' no existing row, it INSERTs. If the existing VALOR is "10" and parValorCampo is "10", no
    ''' statement runs and it returns True. If the stored value is "10" and the new one is "20", it
    ''' UPDATEs that row by its ID.
    ''' </summary>
    Public Function GravaFormularioCampoValorSimples(ByVal parcdFormulario As String, ByVal parnmCampo As String, ByVal parValorCampo As String, ByVal parnmConfiguracao As String, ByVal parcdUsuario As String) As Boolean

        Dim mrsTemp As New SULibrary.clsContainer
        Dim mstrSQL As String = ""
        Dim midFormularioConfiguracao As Integer
        Dim midFormularioCampo As Integer

        On Error GoTo Erro

        GravaFormularioCampoValorSimples = False

        ' The configuration and field must already exist. The lookups succeed with ID 0 when they
        ' are missing, and that 0 is then used in the SELECT and INSERT below.
        If Not RetornaFormularioConfiguracao(parcdFormulario, parnmConfiguracao, parcdUsuario, midFormularioConfiguracao) Then Exit Function
        If Not RetornaFormularioCampo(parcdFormulario, parnmCampo, midFormularioCampo) Then Exit Function

        mstrSQL = "SELECT ID, VALOR"
        mstrSQL = mstrSQL & " FROM FORMULARIO_CAMPO_VALOR_SIMPLES"
        mstrSQL = mstrSQL & " WHERE ID_FORMULARIO_CAMPO = " & midFormularioCampo
        mstrSQL = mstrSQL & "   AND ID_FORMULARIO_CONFIGURACAO = " & midFormularioConfiguracao

        ' If this load fails, the function returns False without writing anything.
        If mrsTemp.LoadFromSQL(mstrSQL, glbDataBasePAODBC, 0, False) Then
            If mrsTemp.EOF Then
                mstrSQL = "INSERT INTO FORMULARIO_CAMPO_VALOR_SIMPLES (ID, ID_FORMULARIO_CAMPO, ID_FORMULARIO_CONFIGURACAO, VALOR)"
                mstrSQL = mstrSQL & " VALUES( "
                mstrSQL = mstrSQL & fugObterProximaNumeracao(enumProximaNumeracao.FormularioCPCampoValorSimples, , -1) & ", "
                mstrSQL = mstrSQL & midFormularioCampo & ", "
                mstrSQL = mstrSQL & midFormularioConfiguracao & ", "
                mstrSQL = mstrSQL & "'" & supDuplicaAspas(parValorCampo) & "')"

                If Not SULibrary.supCreateRecordset(mstrSQL, 0, SULibrary.glbDatabase, glbDataBasePAODBC, , SULibrary.glbPlataforma) Then Exit Function
            ElseIf mrsTemp.FieldByName("VALOR").AsString <> parValorCampo Then
                mstrSQL = "   UPDATE FORMULARIO_CAMPO_VALOR_SIMPLES"
                mstrSQL = mstrSQL & " SET VALOR = " & "'" & supDuplicaAspas(parValorCampo) & "'"
                ' Only the first row of the SELECT is read, so the UPDATE targets that row's ID
                ' alone.
                mstrSQL = mstrSQL & " WHERE ID = " & mrsTemp.FieldByName("ID").AsInteger

                If Not SULibrary.supCreateRecordset(mstrSQL, 0, SULibrary.glbDatabase, glbDataBasePAODBC, , SULibrary.glbPlataforma) Then Exit Function
            End If

            GravaFormularioCampoValorSimples = True
        End If

        Exit Function
Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Removes a saved configuration together with its values. Note the parameter order here is
    ''' form, user, configuration, while the lookup it calls takes form, configuration, user.
    ''' </summary>
    Public Function ExcluiFiltroConfiguracao(ByVal parcdFormulario As String, ByVal parcdUsuario As String, ByVal parnmConfiguracao As String) As Boolean

        Try

            ExcluiFiltroConfiguracao = False

            Dim midFormularioConfiguracao As Integer

            If Not RetornaFormularioConfiguracao(parcdFormulario, parnmConfiguracao, parcdUsuario, midFormularioConfiguracao) Then ExcluiFiltroConfiguracao = False : Exit Function

            ' Grid values and simple values are deleted before the configuration row. If a later
            ' delete fails, the configuration row is kept rather than leaving value rows whose
            ' configuration is gone. These calls pass different arguments to supCreateRecordset
            ' than the writers above do.
            If Not SULibrary.supCreateRecordset("DELETE FROM FORMULARIO_CAMPO_VALOR_GRADE WHERE ID_FORMULARIO_CONFIGURACAO = " & midFormularioConfiguracao, 512, glbDataBasePA, glbDataBasePAODBC, , 2) Then ExcluiFiltroConfiguracao = False : Exit Function
            If Not SULibrary.supCreateRecordset("DELETE FROM FORMULARIO_CAMPO_VALOR_SIMPLES WHERE ID_FORMULARIO_CONFIGURACAO = " & midFormularioConfiguracao, 512, glbDataBasePA, glbDataBasePAODBC, , 2) Then ExcluiFiltroConfiguracao = False : Exit Function
            If Not SULibrary.supCreateRecordset("DELETE FROM FORMULARIO_CONFIGURACAO WHERE ID = " & midFormularioConfiguracao, 512, glbDataBasePA, glbDataBasePAODBC, , 2) Then ExcluiFiltroConfiguracao = False : Exit Function

            ExcluiFiltroConfiguracao = True

        Catch e As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

            ExcluiFiltroConfiguracao = False

        End Try

    End Function

    ''' <summary>
    ''' Returns the NOME of every configuration the user saved for the form. The result is True
    ''' whenever the query loads, even with zero rows.
    ''' </summary>
    Public Function ListaFiltroFormulario(ByVal parcdFormulario As String, ByVal parcdUsuario As String, ByRef parOutDados As SULibrary.clsContainer) As Boolean

        Dim mstrSQL As String = ""

        On Error GoTo Erro

        ListaFiltroFormulario = False

        ' A fresh container is assigned before the query, so the caller never receives its old
        ' container back, even when the load fails.
        parOutDados = New SULibrary.clsContainer

        mstrSQL = "SELECT FC.NOME "
        mstrSQL = mstrSQL & "  FROM FORMULARIO_CONFIGURACAO FC"
        mstrSQL = mstrSQL & " INNER JOIN FORMULARIO F"
        mstrSQL = mstrSQL & "    ON F.ID = FC.ID_FORMULARIO"
        mstrSQL = mstrSQL & " WHERE F.CODIGO = '" & supDuplicaAspas(parcdFormulario) & "'"
        mstrSQL = mstrSQL & "   AND FC.CD_USUARIO = '" & supDuplicaAspas(parcdUsuario) & "'"

        If parOutDados.LoadFromSQL(mstrSQL, glbDataBasePAODBC, 0, False) Then
            ListaFiltroFormulario = True
        End If

        Exit Function
Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Returns NOME and VALOR pairs for every field that has a simple value in the configuration.
    ''' parOutDados is replaced only after the lookup succeeds; if the lookup fails, the caller's
    ''' container is left as it was.
    ''' </summary>
    Public Function RetornaFormularioCampoValorSimples(ByVal parcdFormulario As String, ByVal parnmConfiguracao As String, ByVal parcdUsuario As String, ByRef parOutDados As SULibrary.clsContainer) As Boolean

        Dim mstrSQL As String = ""
        Dim midFormularioConfiguracao As Integer

        On Error GoTo Erro

        RetornaFormularioCampoValorSimples = False

        If Not RetornaFormularioConfiguracao(parcdFormulario, parnmConfiguracao, parcdUsuario, midFormularioConfiguracao) Then Exit Function

        parOutDados = New SULibrary.clsContainer

        ' Joining through FORMULARIO filters by form code as well as by configuration ID. An ID of
        ' 0 from a missing configuration therefore just yields an empty result.
        mstrSQL = "SELECT FC.NOME, FCVS.VALOR"
        mstrSQL = mstrSQL & "  FROM FORMULARIO_CAMPO_VALOR_SIMPLES FCVS"
        mstrSQL = mstrSQL & " INNER JOIN FORMULARIO_CAMPO FC"
        mstrSQL = mstrSQL & "    ON FC.ID = FCVS.ID_FORMULARIO_CAMPO"
        mstrSQL = mstrSQL & " INNER JOIN FORMULARIO F"
        mstrSQL = mstrSQL & "    ON F.ID = FC.ID_FORMULARIO"
        mstrSQL = mstrSQL & " WHERE F.CODIGO = '" & supDuplicaAspas(parcdFormulario) & "'"
        mstrSQL = mstrSQL & "   AND FCVS.ID_FORMULARIO_CONFIGURACAO = " & midFormularioConfiguracao

        If parOutDados.LoadFromSQL(mstrSQL, glbDataBasePAODBC, 0, False) Then
            RetornaFormularioCampoValorSimples = True
        End If

        Exit Function
Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Appends one grid row on every call and does not check for existing rows. To replace a
    ''' field's grid, call ExcluiFormularioCampoValorGrade first. This method has no error handler,
    ''' so exceptions reach the caller. Its parameters take configuration before user.
    ''' </summary>
    Public Function GravaFormularioCampoValorGrade(ByVal parcdFormulario As String, ByVal parnmCampo As String, ByVal pardsCampo As String, ByVal parDsConteudo As String, ByVal parDsDescricao As String, ByVal parnmConfiguracao As String, ByVal parcdUsuario As String) As Boolean

        Dim midFormularioConfiguracao As Integer
        Dim midFormularioCampo As Integer

        If Not RetornaFormularioConfiguracao(parcdFormulario, parnmConfiguracao, parcdUsuario, midFormularioConfiguracao) Then Return False
        If Not RetornaFormularioCampo(parcdFormulario, parnmCampo, midFormularioCampo) Then Return False
        ' Text goes through funSQLAjustaString_SQLSemConversao and is concatenated with no quotes
        ' around it. Mid keeps at most the first 400 characters of the description: a
        ' 450-character text is stored as characters 1 to 400, and shorter text passes through
        ' unchanged.
        If Not supExecutaSQL("INSERT INTO FORMULARIO_CAMPO_VALOR_GRADE (ID, ID_FORMULARIO_CAMPO, ID_FORMULARIO_CONFIGURACAO, CAMPO, CONTEUDO, DESCRICAO)" & _
                             "  VALUES (" & fugObterProximaNumeracao(enumProximaNumeracao.FormularioCPCampoValorGrade, , -1) & ", " & _
                             midFormularioCampo & ", " & _
                             midFormularioConfiguracao & ", " & _
                             funSQLAjustaString_SQLSemConversao(pardsCampo) & ", " & _
                             funSQLAjustaString_SQLSemConversao(parDsConteudo) & ", " & _
                             funSQLAjustaString_SQLSemConversao(Mid(parDsDescricao, 1, 400)) & ")", 512, glbDataBasePAODBC) Then Return False

        GravaFormularioCampoValorGrade = True

    End Function

    ''' <summary>
    ''' Deletes every grid row of one field within one configuration, leaving other fields and the
    ''' simple values untouched. There is no error handler, so exceptions propagate to the caller.
    ''' </summary>
    Public Function ExcluiFormularioCampoValorGrade(ByVal parcdFormulario As String, ByVal parnmCampo As String, ByVal parnmConfiguracao As String, ByVal parcdUsuario As String) As Boolean

        Dim mrsTemp As New SULibrary.clsContainer
        Dim midFormularioConfiguracao As Integer
        Dim midFormularioCampo As Integer

        If Not RetornaFormularioConfiguracao(parcdFormulario, parnmConfiguracao, parcdUsuario, midFormularioConfiguracao) Then Return False
        If Not RetornaFormularioCampo(parcdFormulario, parnmCampo, midFormularioCampo) Then Return False
        If Not supExecutaSQL("  DELETE FROM FORMULARIO_CAMPO_VALOR_GRADE" & _
                             " WHERE ID_FORMULARIO_CAMPO = " & midFormularioCampo & _
                             "   AND ID_FORMULARIO_CONFIGURACAO = " & midFormularioConfiguracao, 512, glbDataBasePAODBC) Then Return False
        ExcluiFormularioCampoValorGrade = True

    End Function

    ''' <summary>
    ''' Returns the grid rows (field NOME, CAMPO, CONTEUDO, DESCRICAO) of one field in one
    ''' configuration. Unlike GravaFormularioCampoValorGrade, this method takes the user code before
    ''' the configuration name.
    ''' </summary>
    Public Function RetornaFormularioCampoValorGrade(ByVal parcdFormulario As String, ByVal parnmCampo As String, ByVal parcdUsuario As String, ByVal parnmConfiguracao As String, ByRef parOutDados As SULibrary.clsContainer) As Boolean

        Dim mstrSQL As String = ""
        Dim midFormularioConfiguracao As Integer

        On Error GoTo Erro

        RetornaFormularioCampoValorGrade = False

        ' parOutDados is replaced only when the configuration lookup succeeds. A configuration
        ' that is not found gives ID 0, and therefore an empty but successful load.
        If Not RetornaFormularioConfiguracao(parcdFormulario, parnmConfiguracao, parcdUsuario, midFormularioConfiguracao) Then Exit Function

        parOutDados = New SULibrary.clsContainer

        mstrSQL = "SELECT FC.NOME, FCVG.CAMPO, FCVG.CONTEUDO, FCVG.DESCRICAO "
        mstrSQL = mstrSQL & "  FROM FORMULARIO_CAMPO_VALOR_GRADE FCVG"
        mstrSQL = mstrSQL & " INNER JOIN FORMULARIO_CAMPO FC"
        mstrSQL = mstrSQL & "    ON FC.ID = FCVG.ID_FORMULARIO_CAMPO"
        mstrSQL = mstrSQL & " INNER JOIN FORMULARIO F"
        mstrSQL = mstrSQL & "    ON F.ID = FC.ID_FORMULARIO"
        mstrSQL = mstrSQL & " WHERE F.CODIGO = '" & supDuplicaAspas(parcdFormulario) & "'"
        mstrSQL = mstrSQL & "   AND FC.NOME = '" & supDuplicaAspas(parnmCampo) & "'"
        mstrSQL = mstrSQL & "   AND FCVG.ID_FORMULARIO_CONFIGURACAO = " & midFormularioConfiguracao

        If parOutDados.LoadFromSQL(mstrSQL, glbDataBasePAODBC, 0, False) Then
            RetornaFormularioCampoValorGrade = True
        End If

        Exit Function
Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

End Class
