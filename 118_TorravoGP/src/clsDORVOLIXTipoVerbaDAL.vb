' Runs the SQL behind clsDORVOLIXTipoVerbaBLL for linking verbas to a verba type, over the company
' ODBC connection. Both reads return the same shared container, glfTipoVerbaDB, and give Nothing
' when the load fails. Grava routes to an insert or an update by the current ID. Inclui and Altera
' report success only when supExecutaSQL does, and so does Exclui. Exclui takes its key as an
' argument rather than from the ID property.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Data access for DORVOLIX_VERBAS_ANEXO. ID, ID_DORVOLIX_Tipo_Verba and cdVerba describe the row that
''' Grava writes, and the caller sets them before each call.
''' </summary>
Class clsDORVOLIXTipoVerbaDAL

    ''' <summary>
    ''' Shared by ObtemDsVerba and ObtemListaPorTipoVerba, so a later read reuses the object an
    ''' earlier caller still holds.
    ''' </summary>
    Private glfTipoVerbaDB As New SULibrary.clsContainer
    Private glfGenericoDAL As New clsGenericaDAL
    Private glfID As Integer
    Private glfID_DORVOLIX_Tipo_Verba As Integer
    Private glfcdVerba As Integer

    Public Property ID() As Integer
        Get
            Return glfID
        End Get
        Set(ByVal value As Integer)
            glfID = value
        End Set
    End Property

    Public Property ID_DORVOLIX_Tipo_Verba() As Integer
        Get
            Return glfID_DORVOLIX_Tipo_Verba
        End Get
        Set(ByVal value As Integer)
            glfID_DORVOLIX_Tipo_Verba = value
        End Set
    End Property

    Public Property cdVerba() As Integer
        Get
            Return glfcdVerba
        End Get
        Set(ByVal value As Integer)
            glfcdVerba = value
        End Set
    End Property

    Public Function ObtemDsVerba(ByVal parCdVerba As Short) As SULibrary.clsContainer
        Dim glfSQL As String


        glfSQL = "SELECT DsVerba "
        glfSQL = glfSQL & " FROM  VERBA "
        glfSQL = glfSQL & " WHERE  CdVerba = " & parCdVerba

        ' When LoadFromSQL returns False, the function returns Nothing, the default for its return
        ' type.
        If glfTipoVerbaDB.LoadFromSQL(glfSQL, glbDatabaseEmpresaODBC, 0, False) Then
            ObtemDsVerba = glfTipoVerbaDB
        End If


    End Function

    Public Function ObtemListaPorTipoVerba(ByVal parCdTipoVerba As Short) As SULibrary.clsContainer

        Dim glfSQL As String

        glfSQL = "SELECT          TVA.ID,"
        glfSQL = glfSQL + "       TVA.ID_DORVOLIX_TIPO_VERBA,"
        glfSQL = glfSQL + "       TVA.CD_VERBA,"
        glfSQL = glfSQL + "       VERBA.DsVerba"
        glfSQL = glfSQL + "  FROM DORVOLIX_VERBAS_ANEXO AS TVA"
        ' Both joins are inner, so links whose type or verba row is missing are left out. The type
        ' filter sits in the join condition, which for an inner join filters just as a WHERE
        ' would.
        glfSQL = glfSQL + " INNER JOIN DORVOLIX_TIPO_VERBA AS TTV ON TVA.ID_DORVOLIX_TIPO_VERBA = TTV.ID"
        glfSQL = glfSQL + " INNER JOIN VERBA ON VERBA.CdVerba = TVA.CD_VERBA"
        glfSQL = glfSQL + "                 AND TVA.ID_DORVOLIX_TIPO_VERBA = " & parCdTipoVerba

        If glfTipoVerbaDB.LoadFromSQL(glfSQL, glbDatabaseEmpresaODBC, 0, False) Then
            ObtemListaPorTipoVerba = glfTipoVerbaDB
        End If
    End Function

    Public Function Grava() As Boolean

        ' An ID of 0 or less marks a new row.
        If ID > 0 Then
            Grava = Altera()
        Else
            Grava = Inclui()
        End If
    End Function

    Private Function Inclui() As Boolean
        Dim glfSQL As String

        glfSQL = "INSERT INTO DORVOLIX_VERBAS_ANEXO"
        glfSQL = glfSQL & "       ("
        glfSQL = glfSQL & "       ID_DORVOLIX_TIPO_VERBA"
        glfSQL = glfSQL & "     , CD_VERBA"
        glfSQL = glfSQL & "       ) VALUES ("
        ' Values pass through fugAjustaCampoSQL as integers, so they enter the statement formatted
        ' as SQL numbers.
        glfSQL = glfSQL & "      " & glfGenericoDAL.fugAjustaCampoSQL(ByVal6(ID_DORVOLIX_Tipo_Verba), enuContainerDataType.giINTEGER, False)

        glfSQL = glfSQL & "     , " & glfGenericoDAL.fugAjustaCampoSQL(ByVal6(cdVerba), enuContainerDataType.giINTEGER, False)

        glfSQL = glfSQL & "       )"

        If supExecutaSQL(glfSQL, 512, glbDatabaseEmpresaODBC) Then
            Inclui = True
        End If

    End Function

    Private Function Altera() As Boolean
        Dim glfSQL As String

        glfSQL = "UPDATE DORVOLIX_VERBAS_ANEXO"
        ' An update changes only the verba, and the row's type link is left as it was.
        glfSQL = glfSQL & " SET CD_VERBA = " & cdVerba
        glfSQL = glfSQL & " WHERE ID = " & ID

        If supExecutaSQL(glfSQL, 512, glbDatabaseEmpresaODBC) Then
            Altera = True
        End If

    End Function

    Public Function Exclui(ByVal parID As Integer) As Boolean
        Dim glfSQL As String
        glfSQL = "DELETE FROM DORVOLIX_VERBAS_ANEXO "
        glfSQL = glfSQL & " WHERE ID  = " & parID

        If supExecutaSQL(glfSQL, 512, glbDatabaseEmpresaODBC) Then
            Exclui = True
        End If

    End Function

End Class
