' Turns a clsFuncionarioEstagioBLL object into SQL for the FuncionarioEstagio table, keyed by
' cdMatricula and sqContrato, and runs it against the company database. The read methods load into
' one container field that lives as long as the DAL instance, and they hand that same object back
' through a ByRef argument. The write methods format each non-key value through fugAjustaCampoSQL
' together with a container data type. They write zero or negative ids in the three optional
' reference columns as SQL NULL, and they return the Boolean result of supCreateRecordset. Key
' values are appended as plain numbers in every statement.
Imports VBLibrary
Imports SULibrary

Public Class clsFuncionarioEstagioDAL
    '=========================================================================
    ' Objeto do tipo Container para armazenar os dados da FuncionarioEstagio
    '=========================================================================
    Private glfFuncEstagioDB As New Sulibrary.clsContainer 'cria variável objeto objRegistros do tipo clsContainer
    ''' <summary>
    ''' Supplies fugAjustaCampoSQL, which returns the text appended to each statement for a value,
    ''' given the data type passed with it.
    ''' </summary>
    Private glfGenericoDAL As New clsGenericaDAL

    Public Function Obtem(ByVal parObjFuncEstagio As clsFuncionarioEstagioBLL, ByRef parObjOutDTO As Sulibrary.clsContainer) As Boolean
        '---------------------------------
        '   MODELO DE USO DO Obtem  
        '---------------------------------
        Dim strCommand As String

        strCommand = "SELECT * "
        strCommand = strCommand & " FROM FuncionarioEstagio "
        ' Both key parts come from the BLL object. For example, cdMatricula 1200 and sqContrato 1
        ' give WHERE cdMatricula = 1200 AND SqContrato = 1.
        strCommand = strCommand & " WHERE cdMatricula = " & parObjFuncEstagio.cdMatricula
        strCommand = strCommand & "   AND SqContrato  = " & parObjFuncEstagio.sqContrato
        ' A failed load exits with the default False and leaves parObjOutDTO untouched.
        If Not glfFuncEstagioDB.LoadFromSQL(strCommand, glbDatabaseEmpresaODBC) Then
            Exit Function
        End If
        parObjOutDTO = glfFuncEstagioDB
        ' True only means the query ran. An empty result still returns True, and the caller tells
        ' found from not found by the container's EOF.
        Obtem = True  'Retorna como True, porque se chegou aqui, deu tudo certo
    End Function

    Public Function ObtemTodos(ByRef parObjOutDTO As Sulibrary.clsContainer) As Boolean
        '---------------------------------
        '   MODELO DE USO DO ObtemTodos  
        '---------------------------------
        Dim strCommand As String

        strCommand = "SELECT * "
        strCommand = strCommand & " FROM FuncionarioEstagio "
        ' Same flow as Obtem but with no WHERE clause, so the container holds every row of the
        ' table.
        If Not glfFuncEstagioDB.LoadFromSQL(strCommand, glbDatabaseEmpresaODBC) Then
            Exit Function
        End If
        parObjOutDTO = glfFuncEstagioDB
        ObtemTodos = True  'Retorna como True, porque se chegou aqui, deu tudo certo
    End Function

    Public Function Inclui(ByVal parObjFuncEstagio As clsFuncionarioEstagioBLL) As Boolean
        Dim strCommand As String

        strCommand = ""
        ' The column list and the VALUES list are built in the same order, with eleven entries
        ' each. A new column must be added at the same position in both.
        strCommand = strCommand & "INSERT INTO FuncionarioEstagio ("
        strCommand = strCommand & "      cdMatricula              "
        strCommand = strCommand & "     ,Sqcontrato               "
        strCommand = strCommand & "     ,cdnatEstagio             "
        strCommand = strCommand & "     ,cdnivEstagio             "
        strCommand = strCommand & "     ,dsareaEstagio            "
        strCommand = strCommand & "     ,nrApoliceSeguroEstagio   "
        strCommand = strCommand & "     ,vlBolsaEstagio           "
        strCommand = strCommand & "     ,dtPrevistaTerminoEstagio "
        strCommand = strCommand & "     ,ID_ENT_EXT_INST_ENSINO   "
        strCommand = strCommand & "     ,ID_ENT_EXT_AGENTE_INTEGR "
        strCommand = strCommand & "     ,cdPessoaSupervisorEstagio"
        strCommand = strCommand & "       ) VALUES ("
        strCommand = strCommand & "       " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObjFuncEstagio.cdMatricula), Sulibrary.enuContainerDataType.sudLong, False) 'Integer - cdMatricula
        ' sqContrato is an Int16 but is formatted with the sudLong type, like the other integer
        ' codes.
        strCommand = strCommand & "       ," & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObjFuncEstagio.sqContrato), Sulibrary.enuContainerDataType.sudLong, False) 'SqContrato smallint
        strCommand = strCommand & "       ," & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObjFuncEstagio.cdNatEstagio), Sulibrary.enuContainerDataType.sudLong, False) 'Integer - cdnatEstagio
        strCommand = strCommand & "       ," & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObjFuncEstagio.cdnivEstagio), Sulibrary.enuContainerDataType.sudLong, False) 'Integer - cdnivEstagio
        strCommand = strCommand & "       ," & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObjFuncEstagio.dsAreaEstagio), Sulibrary.enuContainerDataType.sudString, False) 'String - dsareaEstagio
        strCommand = strCommand & "       ," & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObjFuncEstagio.nrApoliceSeguroEstagio), Sulibrary.enuContainerDataType.sudString, False) 'String - nrApoliceSeguroEstagio
        ' The stipend goes out as sudCurrency and the end date as sudShortDate. A BLL object reset
        ' by an Obtem that found nothing carries 1/1/1900 here.
        strCommand = strCommand & "       ," & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObjFuncEstagio.vlBolsaEstagio), Sulibrary.enuContainerDataType.sudCurrency, False) 'Currency - vlBolsaEstagio
        strCommand = strCommand & "       ," & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObjFuncEstagio.dtPrevistaTerminoEstagio), Sulibrary.enuContainerDataType.sudShortDate, False) 'Date - dtPrevistaTerminoEstagio
        ' Any id of 0 or below is written as NULL rather than a number, so an unset property
        ' becomes NULL in the row. For example, 0 gives ,NULL and 37 gives the sudLong form of 37.
        If parObjFuncEstagio.ID_ENT_EXT_INST_ENSINO <= 0 Then  'INTEGRAÇÃO: Entidade Externa ID_ENT
            strCommand = strCommand & "       ," & "NULL"  'Integer - ID_ENT_EXT_INST_ENSINO
        Else
            strCommand = strCommand & "       ," & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObjFuncEstagio.ID_ENT_EXT_INST_ENSINO), Sulibrary.enuContainerDataType.sudLong, False) 'Integer - ID_ENT_EXT_INST_ENSINO
        End If
        If parObjFuncEstagio.ID_ENT_EXT_AGENTE_INTEGR <= 0 Then  'INTEGRAÇÃO: Entidade Externa ID_ENT
            strCommand = strCommand & "       ," & "NULL"  'Integer - ID_ENT_EXT_AGENTE_INTEGR
        Else
            strCommand = strCommand & "       ," & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObjFuncEstagio.ID_ENT_EXT_AGENTE_INTEGR), Sulibrary.enuContainerDataType.sudLong, False) 'Integer - ID_ENT_EXT_AGENTE_INTEGR
        End If
        If parObjFuncEstagio.cdPessoaSupervisorEstagio <= 0 Then  'INTEGRAÇÃO: Entidade Externa ID_ENT
            strCommand = strCommand & "       ," & "NULL"  'Integer - cdPessoaSupervisorEstagio
        Else
            strCommand = strCommand & "       ," & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObjFuncEstagio.cdPessoaSupervisorEstagio), Sulibrary.enuContainerDataType.sudLong, False) 'Integer - cdPessoaSupervisorEstagio
        End If
        strCommand = strCommand & "       )"
        ' The Boolean from supCreateRecordset goes straight back to the caller. Unlike
        ' clsFormulaDAL, no error message is kept here.
        Inclui = supCreateRecordset(strCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
    End Function

    Public Function Altera(ByVal parObjFuncEstagio As clsFuncionarioEstagioBLL) As Boolean
        Dim strCommand As String

        ' Only the non-key columns are set. The key pair appears only in the WHERE clause, so
        ' Altera cannot change a record's key.
        strCommand = "UPDATE FuncionarioEstagio "
        strCommand = strCommand & "  SET cdnatEstagio             = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObjFuncEstagio.cdNatEstagio), Sulibrary.enuContainerDataType.sudLong, False) 'Integer - cdnatEstagio
        strCommand = strCommand & "     ,cdnivEstagio             = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObjFuncEstagio.cdnivEstagio), Sulibrary.enuContainerDataType.sudLong, False) 'Integer - cdnivEstagio
        strCommand = strCommand & "     ,dsareaEstagio            = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObjFuncEstagio.dsAreaEstagio), Sulibrary.enuContainerDataType.sudString, False) 'String - dsareaEstagio
        strCommand = strCommand & "     ,nrApoliceSeguroEstagio   = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObjFuncEstagio.nrApoliceSeguroEstagio), Sulibrary.enuContainerDataType.sudString, False) 'String - nrApoliceSeguroEstagio
        strCommand = strCommand & "     ,vlBolsaEstagio           = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObjFuncEstagio.vlBolsaEstagio), Sulibrary.enuContainerDataType.sudCurrency, False) 'Currency - vlBolsaEstagio
        strCommand = strCommand & "     ,dtPrevistaTerminoEstagio = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObjFuncEstagio.dtPrevistaTerminoEstagio), Sulibrary.enuContainerDataType.sudShortDate, False) 'Date - dtPrevistaTerminoEstagio
        ' Same NULL rule as Inclui, so an update clears a stored reference when the property is 0
        ' or below.
        If parObjFuncEstagio.ID_ENT_EXT_INST_ENSINO <= 0 Then  'INTEGRAÇÃO: Entidade Externa ID_ENT
            strCommand = strCommand & "     ,ID_ENT_EXT_INST_ENSINO   = " & "NULL"  'Integer - ID_ENT_EXT_INST_ENSINO
        Else
            strCommand = strCommand & "     ,ID_ENT_EXT_INST_ENSINO   = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObjFuncEstagio.ID_ENT_EXT_INST_ENSINO), Sulibrary.enuContainerDataType.sudLong, False) 'Integer - ID_ENT_EXT_INST_ENSINO
        End If
        If parObjFuncEstagio.ID_ENT_EXT_AGENTE_INTEGR <= 0 Then  'INTEGRAÇÃO: Entidade Externa ID_ENT
            strCommand = strCommand & "     ,ID_ENT_EXT_AGENTE_INTEGR = " & "NULL"  'Integer - ID_ENT_EXT_AGENTE_INTEGR
        Else
            strCommand = strCommand & "     ,ID_ENT_EXT_AGENTE_INTEGR = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObjFuncEstagio.ID_ENT_EXT_AGENTE_INTEGR), Sulibrary.enuContainerDataType.sudLong, False) 'Integer - ID_ENT_EXT_AGENTE_INTEGR
        End If
        If parObjFuncEstagio.cdPessoaSupervisorEstagio <= 0 Then  'INTEGRAÇÃO: Entidade Externa ID_ENT
            strCommand = strCommand & "     ,cdPessoaSupervisorEstagio = " & "NULL"  'Integer - cdPessoaSupervisorEstagio
        Else
            strCommand = strCommand & "     ,cdPessoaSupervisorEstagio = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(parObjFuncEstagio.cdPessoaSupervisorEstagio), Sulibrary.enuContainerDataType.sudLong, False) 'Integer - cdPessoaSupervisorEstagio
        End If
        ' The key values are read from the BLL's properties at call time, so the intended row is
        ' updated only if they still hold its key, for example after an Obtem that found it.
        strCommand = strCommand & " WHERE cdmatricula = " & parObjFuncEstagio.cdMatricula
        strCommand = strCommand & "   AND sqContrato  = " & parObjFuncEstagio.sqContrato
        Altera = supCreateRecordset(strCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
    End Function

    Public Function Exclui(ByVal parObjFuncEstagio As clsFuncionarioEstagioBLL) As Boolean
        Dim strCommand As String

        ' Deletes the rows that match the key pair the BLL object holds at call time.
        strCommand = "DELETE FROM FuncionarioEstagio "
        strCommand = strCommand & " WHERE cdMatricula  = " & parObjFuncEstagio.cdMatricula
        strCommand = strCommand & "   and sqContrato   = " & parObjFuncEstagio.sqContrato
        ' Runs and returns the same way as Inclui and Altera.
        Exclui = supCreateRecordset(strCommand, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
    End Function
End Class
