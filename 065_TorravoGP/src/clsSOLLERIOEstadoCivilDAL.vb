' The properties hold the row to write, and both write paths build their SQL from them: Grava
' sends an ID above 0 to an UPDATE keyed on ID and anything else to an INSERT. Reads return the
' single container glfEstadoCivilDB, so every successful read hands back the same object and a
' later read reuses what an earlier caller received. Nothing is returned when LoadFromSQL fails.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSU
Imports SULibrary.modSUSQL
Imports SULibrary.clsContainer
Imports SULibrary.clsContainerField
Imports VBLibrary

''' <summary>
''' Data access for SOLLERIO_ESTADO_CIVIL. It builds SQL text and runs it on the company database
''' connection.
''' </summary>
Public Class clsSOLLERIOEstadoCivilDAL

    Private glfEstadoCivilDB As New clsContainer
    Private glfGenericoDAL As New clsGenericaDAL

    '*************************************************
    '* Define as propriedades
    '*************************************************
    Private glfID As Short
    Private glfCodigo As Short
    Private glfDescricao As String = ""

    Public Property ID() As Short
        Get
            ID = glfID
        End Get
        Set(ByVal Value As Short)
            glfID = Value
        End Set
    End Property

    Public Property Codigo() As Short
        Get
            Codigo = glfCodigo
        End Get
        Set(ByVal Value As Short)
            glfCodigo = Value
        End Set
    End Property

    Public Property Descricao() As String
        Get
            Descricao = glfDescricao
        End Get
        Set(ByVal Value As String)
            glfDescricao = Value
        End Set
    End Property

    '*************************************************
    '* Monta a expressão SQL
    '*************************************************
    Public Function ObtemEstadoCivil(ByVal parCodigo As Short) As clsContainer

        Dim strSQL As String

        strSQL = "SELECT ID, CODIGO, DESCRICAO "
        strSQL = strSQL & " FROM SOLLERIO_ESTADO_CIVIL "

        If parCodigo > 0 Then
            strSQL = strSQL & " WHERE CODIGO = " & parCodigo
        End If
        strSQL = strSQL & " ORDER BY CODIGO"

        ObtemEstadoCivil = Nothing
        If glfEstadoCivilDB.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) Then
            ObtemEstadoCivil = glfEstadoCivilDB
        End If

    End Function

    Public Function ObtemListaEstadoCivil() As clsContainer
        ObtemListaEstadoCivil = ObtemEstadoCivil(0)
    End Function


    ''' <summary>
    ''' ID 0, which clsSOLLERIOEstadoCivilBLL sets when a code is not found, leads to Inclui, whose
    ''' INSERT lists only CODIGO and DESCRICAO.
    ''' </summary>
    Public Function Grava() As Boolean

        If ID > 0 Then
            Grava = Altera()
        Else
            Grava = Inclui()
        End If

    End Function


    Private Function Inclui() As Boolean

        Dim strSQL As String

        strSQL = "INSERT INTO SOLLERIO_ESTADO_CIVIL"
        strSQL = strSQL & "("
        strSQL = strSQL & "CODIGO,"
        strSQL = strSQL & "DESCRICAO"
        strSQL = strSQL & ") VALUES ("
        ' Each value goes through fugAjustaCampoSQL with its container type, numeric for CODIGO
        ' and character for DESCRICAO, so the helper renders it for the SQL text.
        strSQL = strSQL & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Codigo), enuContainerDataType.trfNumerico, False)
        strSQL = strSQL & ", "
        strSQL = strSQL & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Descricao), enuContainerDataType.trfCaracter, False)
        strSQL = strSQL & ")"

        Inclui = supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC)

    End Function

    Private Function Altera() As Boolean

        Dim strSQL As String

        strSQL = "UPDATE SOLLERIO_ESTADO_CIVIL"
        ' Both columns are rewritten for the row with this ID, so the CODIGO of an existing row
        ' can change here.
        strSQL = strSQL & " SET CODIGO = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Codigo), enuContainerDataType.trfNumerico, False)
        strSQL = strSQL & " , DESCRICAO = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Descricao), enuContainerDataType.trfCaracter, False)
        strSQL = strSQL & " WHERE ID = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(ID), enuContainerDataType.trfNumerico, False)

        Altera = supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC)

    End Function

    Public Function Exclui() As Boolean

        Dim strSQL As String

        strSQL = "DELETE FROM SOLLERIO_ESTADO_CIVIL "

        ' The delete is always keyed on ID; Codigo and Descricao play no part.
        strSQL = strSQL & " WHERE ID  = " & glfGenericoDAL.fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(ID), enuContainerDataType.trfNumerico, False)

        Exclui = supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC)

    End Function

End Class
