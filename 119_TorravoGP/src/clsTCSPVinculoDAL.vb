' Builds SQL text and runs it against the company ODBC database for VERBA and TCSP_VERBAS_VINCULO.
' Callers set ID, cdVerba, cdVerbaTCE, inCalculo and verbaComplementar, then call Grava. Grava
' updates when ID is positive and inserts otherwise, while Exclui deletes by ID. Both queries load
' into the same container field and return that same instance.
Imports GP.SQLAdo
Imports GP.DAO
Imports SULibrary.SQL

Friend Class clsTCSPVinculoDAL

    ''' <summary>
    ''' Shared by ObtemDsVerba and ObtemListaVinculo. When LoadFromSQL returns False, those
    ''' functions end without a Return and yield Nothing.
    ''' </summary>
    Private glfVinculoDB As New SULibrary.clsContainer
    Private glfGenericoDAL As New clsGenericaDAL

    Private glfID As Integer
    Private glfID_DORVOLIX_Tipo_Verba As Integer
    Private glfcdVerba As Integer
    ''' <summary>
    ''' The property is Integer but the backing field is Short, so assigned values must fit the
    ''' Short range or the conversion throws.
    ''' </summary>
    Private glfcdVerbaTCE As Short
    Private glfinCalculo As Short
    Private glVerbaComplementar As Boolean
    Public Property ID As Integer
        Get
            Return glfID
        End Get
        Set(ByVal value As Integer)
            glfID = value
        End Set
    End Property

    Public Property verbaComplementar As Boolean
        Get
            Return glVerbaComplementar
        End Get
        Set(ByVal value As Boolean)
            glVerbaComplementar = value
        End Set
    End Property

    Public Property cdVerba As Integer
        Get
            Return glfcdVerba
        End Get
        Set(ByVal value As Integer)
            glfcdVerba = value
        End Set
    End Property
    Public Property cdVerbaTCE() As Integer
        Get
            Return glfcdVerbaTCE
        End Get
        Set(ByVal value As Integer)
            glfcdVerbaTCE = value
        End Set
    End Property
    Public Property inCalculo() As Integer
        Get
            Return glfinCalculo
        End Get
        Set(ByVal value As Integer)
            glfinCalculo = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the DsVerba of the one VERBA row whose CdVerba equals the argument, which is appended
    ''' to the SQL as a number.
    ''' </summary>
    Public Function ObtemDsVerba(ByVal parcdVerba As Short) As SULibrary.clsContainer
        Dim strSQL As String = "SELECT DsVerba "
        strSQL = strSQL + " FROM  VERBA "
        strSQL = strSQL + " WHERE  CdVerba = " & parcdVerba
        If glfVinculoDB.LoadFromSQL(strSQL, modComum.glbDatabaseEmpresaODBC, 0, False) Then
            Return glfVinculoDB
        End If
    End Function
    Public Function ObtemListaVinculo() As SULibrary.clsContainer
        ' The LEFT JOIN keeps VERBA rows that have no link, and their TVV columns come back null.
        ' COALESCE maps a null VERBACOMPLEMENTAR to 0, which matches the null that Inclui and
        ' Altera write for non-complementary rows. Category F and codes 1999 and 2901 are left out
        ' of the list.
        Dim strSQL As String = " SELECT VERBA.CdVerba,"
        strSQL += "     VERBA.tpCategoria + ' - ' + VERBA.DsVerba as dsverba,"
        strSQL += "     TVV.ID,"
        strSQL += "       TVV.CODIGO_TCE,"
        strSQL += "       TVV.ID_VERBA,"
        strSQL += "       TVV.INDICADOR_CALCULO,"
        strSQL += "       COALESCE(TVV.VERBACOMPLEMENTAR,0) as COMPLEMENTAR"
        strSQL += " FROM VERBA"
        strSQL += "     LEFT JOIN TCSP_VERBAS_VINCULO AS TVV ON VERBA.CdVerba = TVV.ID_VERBA"
        strSQL += " Where VERBA.tpcategoria <> 'F' AND VERBA.CdVerba NOT IN (1999, 2901)"

        If glfVinculoDB.LoadFromSQL(strSQL, modComum.glbDatabaseEmpresaODBC, SULibrary.enuSQLConnection.constReadBuffered, False) Then
            Return glfVinculoDB
        End If
    End Function


    ''' <summary>
    ''' An ID of 0 or below inserts a new row. An ID of 15, for example, updates the row WHERE ID =
    ''' 15.
    ''' </summary>
    Function Grava() As Boolean
        If ID > 0 Then
            Return Altera()
        Else
            Return Inclui()
        End If
    End Function

    ''' <summary>
    ''' Each integer value passes through fugAjustaCampoSQL. The complementary flag is written as 1
    ''' or as SQL null, never as 0. The function returns True only when supExecutaSQL does and
    ''' otherwise ends with the default False.
    ''' </summary>
    Private Function Inclui() As Boolean

        Dim strSQL As String = "INSERT INTO TCSP_VERBAS_VINCULO"
        strSQL += "       ("
        strSQL += "       ID_VERBA"
        strSQL += "     , CODIGO_TCE"
        strSQL += "     , INDICADOR_CALCULO"
        strSQL += "     , VerbaComplementar"
        strSQL += "       ) VALUES ("
        strSQL += "       " + glfGenericoDAL.fugAjustaCampoSQL(Me.cdVerba, SULibrary.enuContainerDataType.ftInteger, False)
        strSQL += "     , " + glfGenericoDAL.fugAjustaCampoSQL(Me.cdVerbaTCE, SULibrary.enuContainerDataType.ftInteger, False)
        strSQL += "     , " + glfGenericoDAL.fugAjustaCampoSQL(Me.inCalculo, SULibrary.enuContainerDataType.ftInteger, False)
        If glVerbaComplementar Then
            strSQL += "     , 1"

        Else
            strSQL += "     , null"

        End If
        strSQL += "       )"

        If SULibrary.modSUSQL.supExecutaSQL(strSQL, SULibrary.enuSQLConnection.constReadBuffered, modComum.glbDatabaseEmpresaODBC) Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Rewrites all four columns of the row matching ID, using the same 1-or-null rule for
    ''' VerbaComplementar as Inclui.
    ''' </summary>
    Private Function Altera() As Boolean
        Dim strsql As String = "UPDATE TCSP_VERBAS_VINCULO"
        strsql += " SET ID_VERBA = " + glfGenericoDAL.fugAjustaCampoSQL(Me.cdVerba, SULibrary.enuContainerDataType.ftInteger, False)
        strsql += " ,CODIGO_TCE = " + glfGenericoDAL.fugAjustaCampoSQL(Me.cdVerbaTCE, SULibrary.enuContainerDataType.ftInteger, False)
        strsql += " ,INDICADOR_CALCULO = " + glfGenericoDAL.fugAjustaCampoSQL(Me.inCalculo, SULibrary.enuContainerDataType.ftInteger, False)
        If glVerbaComplementar Then
            strsql += " ,VerbaComplementar = 1"

        Else
            strsql += " ,VerbaComplementar = null"

        End If

        strsql += " WHERE ID = " & ID


        If SULibrary.modSUSQL.supExecutaSQL(strsql, SULibrary.enuSQLConnection.constReadBuffered, modComum.glbDatabaseEmpresaODBC) Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Deletes the single link row with this ID and returns False when supExecutaSQL does not
    ''' succeed.
    ''' </summary>
    Public Function Exclui(ByVal parID As Integer) As Boolean

        If SULibrary.modSUSQL.supExecutaSQL("DELETE FROM TCSP_VERBAS_VINCULO " & _
                                           " WHERE ID  = " & parID, _
                                        SULibrary.enuSQLConnection.constReadBuffered, modComum.glbDatabaseEmpresaODBC) Then

            Return True
        End If


    End Function

End Class
