' Data access for SOLLERIO_Verba_GP rows, each linking a pay item code (CdVerbaGP) to a Tipo and
' to InOperacao and InValor values. The properties hold one row's values. Grava inserts them as a
' new row, and Exclui deletes by ID. ObtemVerba and ObtemVerbaPorTipo load their query results
' into the single glfVerbaGPDB field held by the instance and return that field, so each call
' loads into the same object the previous call returned.
Imports SULibrary

''' <summary>
''' Reads and writes SOLLERIO_Verba_GP, which maps each payroll pay item (CdVerbaGP) to a report type
''' along with its operation and value flags. Set the properties before calling Grava or Exclui.
''' </summary>
Friend Class clsSOLLERIOVerbaGPDAL


    ''' <summary>
    ''' Result holder shared by both query methods.
    ''' </summary>
    Private glfVerbaGPDB As New clsContainer

    ''' <summary>
    ''' Formats property values as SQL literals for the insert, update and delete statements.
    ''' </summary>
    Private glfGenericoDAL As New clsGenericaDAL

    'Campos
    Private glfID As Short
    Private glfCdVerbaGP As Short
    Private glfDsVerba As String = ""
    Private glfInOperacao As String = ""
    Private glfInValor As String = ""
    Private glfTipo As Integer

    Public Property ID() As Short
        Get
            ID = glfID
        End Get
        Set(ByVal Value As Short)
            glfID = Value
        End Set
    End Property

    Public Property CdVerbaGP() As Short
        Get
            CdVerbaGP = glfCdVerbaGP
        End Get
        Set(ByVal Value As Short)
            glfCdVerbaGP = Value
        End Set
    End Property

    Public Property DsVerba() As String
        Get
            DsVerba = glfDsVerba
        End Get
        Set(ByVal Value As String)
            glfDsVerba = Value
        End Set
    End Property

    Public Property InValor() As String
        Get
            InValor = glfInValor
        End Get
        Set(ByVal Value As String)
            glfInValor = Value
        End Set
    End Property

    Public Property InOperacao() As String
        Get
            InOperacao = glfInOperacao
        End Get
        Set(ByVal Value As String)
            glfInOperacao = Value
        End Set
    End Property

    Public Property Tipo() As Integer
        Get
            Tipo = glfTipo
        End Get
        Set(ByVal Value As Integer)
            glfTipo = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads one row when parID is positive and every row when it is zero or less, ordered by ID.
    ''' If LoadFromSQL fails, the function returns without assigning a result and so yields its
    ''' default value.
    ''' </summary>
    Public Function ObtemVerba(ByVal parID As Short) As clsContainer
        Dim strSQL As String

        strSQL = "SELECT ID, CdVerbaGP, InOperacao, InValor, Tipo "
        strSQL &= " FROM SOLLERIO_Verba_GP "
        If parID > 0 Then
            strSQL = strSQL & " WHERE ID = " & parID
        End If
        strSQL &= " ORDER BY ID"

        If glfVerbaGPDB.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then
            ObtemVerba = glfVerbaGPDB
        End If

    End Function

    ''' <summary>
    ''' Joins Verba on CdVerba to add the pay item description, so pay items with no Verba row are
    ''' left out. A parTipo of zero or less returns every type; a parTipo whose value is 2 adds
    ''' WHERE Tipo = 2.
    ''' </summary>
    Public Function ObtemVerbaPorTipo(ByVal parTipo As TipoVerbaSOLLERIO) As clsContainer
        Dim strSQL As String

        strSQL = " SELECT ID, CdVerbaGP, GPV.DsVerba, InOperacao, InValor, Tipo "
        strSQL &= " FROM SOLLERIO_Verba_GP TCV "
        strSQL &= " INNER JOIN Verba GPV ON (GPV.CdVerba = TCV.cdVerbaGP) "
        If parTipo > 0 Then
            strSQL = strSQL & " WHERE Tipo = " & parTipo
        End If
        strSQL &= " ORDER BY ID"

        If glfVerbaGPDB.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then
            ObtemVerbaPorTipo = glfVerbaGPDB
        End If

    End Function

    ''' <summary>
    ''' Same as ObtemVerba(0): every row, ordered by ID.
    ''' </summary>
    Public Function ObtemListaVerbaGP() As clsContainer
        Return ObtemVerba(0)
    End Function

    ''' <summary>
    ''' Always inserts, and the ID property is not part of the INSERT.
    ''' </summary>
    Public Function Grava() As Boolean
        Return Inclui()
    End Function

    ''' <summary>
    ''' Builds the INSERT from CdVerbaGP, InOperacao, InValor and Tipo, and returns whether
    ''' supExecutaSQL succeeded.
    ''' </summary>
    Private Function Inclui() As Boolean
        Dim strSQL As String, blnRetorno As Boolean

        strSQL = "INSERT INTO SOLLERIO_Verba_GP" & "("
        strSQL &= " CdVerbaGP "
        strSQL &= " ,InOperacao "
        strSQL &= " ,InValor "
        strSQL &= " ,Tipo "
        strSQL &= ") VALUES ("
        strSQL &= glfGenericoDAL.fugAjustaCampoSQL(CdVerbaGP, enuContainerDataType.ConDTInteger, False)
        strSQL &= ", " & glfGenericoDAL.fugAjustaCampoSQL(InOperacao, enuContainerDataType.ConDTString, False)
        strSQL &= ", " & glfGenericoDAL.fugAjustaCampoSQL(InValor, enuContainerDataType.ConDTString, False)
        strSQL &= ", " & glfGenericoDAL.fugAjustaCampoSQL(Tipo, enuContainerDataType.ConDTInteger, False)
        strSQL &= ")"

        blnRetorno = supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC)
        Inclui = blnRetorno
    End Function

    ''' <summary>
    ''' Rewrites all four value columns of the row whose ID matches the ID property.
    ''' </summary>
    Private Function Altera() As Boolean
        Dim strSQL As String, blnRetorno As Boolean

        strSQL = "UPDATE SOLLERIO_Verba_GP"
        strSQL &= " SET CdVerbaGP = " & glfGenericoDAL.fugAjustaCampoSQL(CdVerbaGP, enuContainerDataType.ConDTInteger, False)
        strSQL &= " , InOperacao = " & glfGenericoDAL.fugAjustaCampoSQL(InOperacao, enuContainerDataType.ConDTString, False)
        strSQL &= " , InValor = " & glfGenericoDAL.fugAjustaCampoSQL(InValor, enuContainerDataType.ConDTString, False)
        strSQL &= " , Tipo = " & glfGenericoDAL.fugAjustaCampoSQL(Tipo, enuContainerDataType.ConDTInteger, False)
        strSQL &= " WHERE ID = " & glfGenericoDAL.fugAjustaCampoSQL(ID, enuContainerDataType.ConDTInteger, False)

        blnRetorno = supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC)
        Altera = blnRetorno

    End Function

    ''' <summary>
    ''' Returns supExecutaSQL's result for the DELETE.
    ''' </summary>
    Public Function Exclui() As Boolean
        Dim strSQL As String

        strSQL = "DELETE FROM SOLLERIO_Verba_GP "
        ' With ID zero or less no WHERE clause is added, and the statement deletes every row of
        ' SOLLERIO_Verba_GP.
        If ID > 0 Then
            strSQL &= " WHERE ID  = " & glfGenericoDAL.fugAjustaCampoSQL(ID, enuContainerDataType.ConDTInteger, False)
        End If
        Exclui = supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC)

    End Function

End Class
