' Grava chooses the statement from two properties: IDPara says whether a target exists, and ID
' says whether a mapping row already exists. The list read starts from the payroll table
' ESTADOCIVIL and left-joins the mapping and reference tables. Codes without a mapping therefore
' still come back, with empty mapping and target columns. Reads return the single container
' glfEstadoCivilDeParaDB, or Nothing when LoadFromSQL fails.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSU
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.clsContainer
Imports SULibrary.clsContainerField
Imports VBLibrary

''' <summary>
''' Data access for SOLLERIO_ESTADO_CIVIL_GP, which links payroll codes to reference IDs.
''' </summary>
Public Class clsSOLLERIOEstadoCivilGPDAL

    Private glfEstadoCivilDeParaDB As New clsContainer
    Private glfGenericoDAL As New clsGenericaDAL

    '*************************************************
    '* Define as propriedades
    '*************************************************
    Private glfID As Short
    Private glfcdDe As Short
    Private glfIDPara As Short

    Public Property ID() As Short
        Get
            ID = glfID
        End Get
        Set(ByVal Value As Short)
            glfID = Value
        End Set
    End Property

    Public Property cdDe() As Short
        Get
            cdDe = glfcdDe
        End Get
        Set(ByVal Value As Short)
            glfcdDe = Value
        End Set
    End Property

    Public Property IDPara() As Short
        Get
            IDPara = glfIDPara
        End Get
        Set(ByVal Value As Short)
            glfIDPara = Value
        End Set
    End Property

    ''' <summary>
    ''' Answers whether any mapping row points at the reference ID parID, through supExisteSQL on
    ''' the company connection.
    ''' </summary>
    Public Function VerificaSeExiste(ByVal parID As Short) As Boolean
        Dim strSQL As String

        strSQL = "SELECT ID_SOLLERIO_ESTADO_CIVIL"
        strSQL = strSQL & " FROM SOLLERIO_ESTADO_CIVIL_GP "
        strSQL = strSQL & " WHERE ID_SOLLERIO_ESTADO_CIVIL = " & glfGenericoDAL.fugAjustaCampoSQL(parID, enuContainerDataType.trfNumerico, False)

        VerificaSeExiste = supExisteSQL(strSQL, 0, glbDatabaseEmpresaODBC)
    End Function

    '*************************************************
    '* Monta a expressão SQL
    '*************************************************
    Public Function ObtemListaEstadoCivilDePara() As clsContainer

        Dim strSQL As String
        Dim strDatabase As String

        ' B.ID is the mapping row's own ID and is empty for unmapped codes. The aliases cdDE,
        ' dsDe, IDPara, cdPara and dsPara name the payroll and reference sides.
        strSQL = "SELECT B.ID, A.cdEstadoCivil cdDE, A.dsEstadoCivil dsDe, C.ID IDPara, C.CODIGO cdPara, C.DESCRICAO dsPara "
        ' The database name comes from the DATABASE entry of the glbDataBaseODBC connect string,
        ' while the query itself runs on glbDatabaseEmpresaODBC. With DATABASE=PAYROLL the FROM
        ' reads PAYROLL.DBO.ESTADOCIVIL, reaching the payroll table by its full name.
        strDatabase = supRetornaParametro(glbDataBaseODBC.Connect, "DATABASE", "")
        strSQL = strSQL & " FROM " & strDatabase & ".DBO.ESTADOCIVIL A"
        strSQL = strSQL & " LEFT JOIN SOLLERIO_ESTADO_CIVIL_GP B ON B.cdEstadoCivil = A.cdEstadoCivil"
        strSQL = strSQL & " LEFT JOIN SOLLERIO_ESTADO_CIVIL C ON C.ID = B.ID_SOLLERIO_ESTADO_CIVIL"
        strSQL = strSQL & " ORDER BY A.cdEstadoCivil"

        ObtemListaEstadoCivilDePara = Nothing
        If glfEstadoCivilDeParaDB.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then
            ObtemListaEstadoCivilDePara = glfEstadoCivilDeParaDB
        End If

    End Function


    ''' <summary>
    ''' IDPara 0 with ID above 0 deletes the mapping, and IDPara 0 with ID 0 writes nothing and
    ''' returns True. A set IDPara with ID above 0 updates the row, and a set IDPara with ID 0
    ''' inserts one.
    ''' </summary>
    Public Function Grava() As Boolean

        Grava = True
        If IDPara = 0 Then
            If ID > 0 Then
                Grava = Exclui()
            End If
        Else
            If ID > 0 Then
                Grava = Altera()
            Else
                Grava = Inclui()
            End If
        End If

    End Function


    Private Function Inclui() As Boolean

        Dim strSQL As String

        strSQL = "INSERT INTO SOLLERIO_ESTADO_CIVIL_GP"
        strSQL = strSQL & "("
        strSQL = strSQL & "cdEstadoCivil,"
        strSQL = strSQL & "ID_SOLLERIO_ESTADO_CIVIL"
        strSQL = strSQL & ") VALUES ("
        strSQL = strSQL & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(cdDe), enuContainerDataType.trfNumerico, False)
        strSQL = strSQL & ", "
        strSQL = strSQL & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(IDPara), enuContainerDataType.trfNumerico, False)
        strSQL = strSQL & ")"

        Inclui = supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC)

    End Function

    ''' <summary>
    ''' Rewrites both the payroll code and the target ID of the mapping row with this ID.
    ''' </summary>
    Private Function Altera() As Boolean

        Dim strSQL As String

        strSQL = "UPDATE SOLLERIO_ESTADO_CIVIL_GP"
        strSQL = strSQL & " SET cdEstadoCivil = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(cdDe), enuContainerDataType.trfNumerico, False)
        strSQL = strSQL & " , ID_SOLLERIO_ESTADO_CIVIL = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(IDPara), enuContainerDataType.trfNumerico, False)
        strSQL = strSQL & " WHERE ID = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(ID), enuContainerDataType.trfNumerico, False)

        Altera = supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC)

    End Function

    Public Function Exclui() As Boolean

        Dim strSQL As String

        strSQL = "DELETE FROM SOLLERIO_ESTADO_CIVIL_GP"


        ' Grava reaches Exclui only with ID above 0, so on that path the WHERE is always added.
        If ID > 0 Then
            strSQL = strSQL & " WHERE ID = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(ID), enuContainerDataType.trfNumerico, False)
        End If

        Exclui = supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC)

    End Function

End Class
