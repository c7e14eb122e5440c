' Reads and writes the current user's PARAMETRO_USUARIO rows through a clsContainer filled from
' MontaSQL. Inicializa must run first: it creates the container when needed and loads it. After
' that, the properties get and set fields through FieldByName, and EOF passes through the
' container's end flag. Grava inserts or updates according to the ID field, and Exclui deletes by
' user. RetornaValorParametro and RetornaDescricaoParametro look values up by
' FK_DEFINICAO_PARAMETRO.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports [AS].Comum
Imports VBLibrary.VB6SpecialMethods
Public Class clsParametrosUsuario

    ''' <summary>
    ''' Stays Nothing until Inicializa runs. Every property, EOF, Grava, Exclui and
    ''' RetornaValorParametro use it, so calling any of them first dereferences Nothing.
    ''' </summary>
    Dim glfParametrosUsuario As clsContainer

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Keeps an existing container and reloads it on every call, so repeated calls refresh the
    ''' data; it always returns True.
    ''' </summary>
    Public Function Inicializa() As Boolean
        If glfParametrosUsuario Is Nothing Then
            glfParametrosUsuario = New clsContainer
        End If
        glfParametrosUsuario.LoadFromSQL(MontaSQL)

        Return True
    End Function

    ''' <summary>
    ''' Selects the user's parameters joined with their DEFINICAO_PARAMETRO text.
    ''' </summary>
    Public Function MontaSQL() As String
        Dim lstrSQL As String

        lstrSQL = vbNullString
        lstrSQL = lstrSQL & " SELECT P.ID, P.FK_USUARIO, P.FK_DEFINICAO_PARAMETRO, D.DEFINICAO_PARAMETRO, P.FUNCIONALIDADE, P.VALOR "
        lstrSQL = lstrSQL & " FROM PARAMETRO_USUARIO P"
        lstrSQL = lstrSQL & " INNER JOIN DEFINICAO_PARAMETRO D ON(D.ID = P.FK_DEFINICAO_PARAMETRO)"
        ' Val keeps the leading number of glbCdUsuario, so "12abc" gives 12 and a non-numeric code
        ' gives 0.
        lstrSQL = lstrSQL & " WHERE P.FK_USUARIO = " & Val(glbCdUsuario)

        Return lstrSQL
    End Function

    ReadOnly Property EOF() As Boolean
        Get
            EOF = glfParametrosUsuario.EOF
        End Get
    End Property

    Public Property ID() As Integer
        Get
            ID = glfParametrosUsuario.FieldByName("ID").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfParametrosUsuario.FieldByName("ID").AsInteger = Value
        End Set
    End Property

    Public Property FK_USUARIO() As Integer
        Get
            FK_USUARIO = glfParametrosUsuario.FieldByName("FK_USUARIO").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfParametrosUsuario.FieldByName("FK_USUARIO").AsInteger = Value
        End Set
    End Property

    Public Property FK_DEFINICAO_PARAMETRO() As Integer
        Get
            FK_DEFINICAO_PARAMETRO = glfParametrosUsuario.FieldByName("FK_DEFINICAO_PARAMETRO").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfParametrosUsuario.FieldByName("FK_DEFINICAO_PARAMETRO").AsInteger = Value
        End Set
    End Property

    Public Property FUNCIONALIDADE() As String
        Get
            FUNCIONALIDADE = glfParametrosUsuario.FieldByName("FUNCIONALIDADE").AsString
        End Get
        Set(ByVal Value As String)
            glfParametrosUsuario.FieldByName("FUNCIONALIDADE").AsString = Value
        End Set
    End Property

    Public Property VALOR() As String
        Get
            VALOR = glfParametrosUsuario.FieldByName("VALOR").AsString
        End Get
        Set(ByVal Value As String)
            glfParametrosUsuario.FieldByName("VALOR").AsString = Value
        End Set
    End Property


    ''' <summary>
    ''' An ID of zero means a new record and causes an INSERT; otherwise all four columns are
    ''' rewritten for that ID. Each value passes through fugAjustaCampoSQL as tgcNumeric or
    ''' tgcCharacter. The function returns False as soon as supCreateRecordset reports failure.
    ''' </summary>
    Public Function Grava() As Boolean
        Grava = False

        If glfParametrosUsuario.FieldByName("ID").AsInteger = 0 Then
            If Not supCreateRecordset(vbNullString & " INSERT INTO PARAMETRO_USUARIO" & _
                                  " (FK_USUARIO, " & _
                                  "  FK_DEFINICAO_PARAMETRO, " & _
                                  "  FUNCIONALIDADE, " & _
                                  "  VALOR) " & _
                                  "  VALUES " & _
                                  "  (" & _
                                        fugAjustaCampoSQL(ByVal6(CType(glfParametrosUsuario.FieldByName("FK_USUARIO").AsInteger, Integer)), tgcNumeric, False) & "," & _
                                        fugAjustaCampoSQL(ByVal6(CType(glfParametrosUsuario.FieldByName("FK_DEFINICAO_PARAMETRO").AsInteger, Integer)), tgcNumeric, False) & "," & _
                                        fugAjustaCampoSQL(ByVal6(CType(glfParametrosUsuario.FieldByName("FUNCIONALIDADE").AsString, String)), tgcCharacter, False) & "," & _
                                        fugAjustaCampoSQL(ByVal6(CType(glfParametrosUsuario.FieldByName("VALOR").AsString, String)), tgcCharacter, False) & _
                                  ")", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                Exit Function
            End If
        Else
            If Not supCreateRecordset(vbNullString & " UPDATE PARAMETRO_USUARIO SET" & _
                                         " FK_USUARIO = " & fugAjustaCampoSQL(ByVal6(CType(glfParametrosUsuario.FieldByName("FK_USUARIO").AsInteger, Integer)), tgcNumeric, False) & "," & _
                                         " FK_DEFINICAO_PARAMETRO = " & fugAjustaCampoSQL(ByVal6(CType(glfParametrosUsuario.FieldByName("FK_DEFINICAO_PARAMETRO").AsInteger, Integer)), tgcNumeric, False) & "," & _
                                         " FUNCIONALIDADE = " & fugAjustaCampoSQL(ByVal6(CType(glfParametrosUsuario.FieldByName("FUNCIONALIDADE").AsString, String)), tgcCharacter, False) & "," & _
                                         " VALOR = " & fugAjustaCampoSQL(ByVal6(CType(glfParametrosUsuario.FieldByName("VALOR").AsString, String)), tgcCharacter, False) & _
                                 " WHERE ID = " & fugAjustaCampoSQL(ByVal6(CType(glfParametrosUsuario.FieldByName("ID").AsInteger, Integer)), tgcNumeric, False), 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                Exit Function
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Deletes every PARAMETRO_USUARIO row with the FK_USUARIO read from the container, not just
    ''' the row with the current ID.
    ''' </summary>
    Public Function Exclui() As Boolean
        Exclui = False

        If Not supCreateRecordset(vbNullString & " DELETE FROM PARAMETRO_USUARIO" & _
                                             " WHERE FK_USUARIO = " & fugAjustaCampoSQL(ByVal6(CType(glfParametrosUsuario.FieldByName("FK_USUARIO").AsInteger, Integer)), tgcNumeric, False), _
                                             0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Exit Function
        End If

        Return True
    End Function

    ''' <summary>
    ''' Searches a second container, loaded from the main one, for a row whose
    ''' FK_DEFINICAO_PARAMETRO equals the argument, and returns that row's VALOR. If no row is found
    ''' it returns "".
    ''' </summary>
    Function RetornaValorParametro(ByVal parDEFINICACAO_PARAMETRO As Short) As String
        Dim lclsItens As New clsContainer
        Dim lstrRetorno As String = ""

        lclsItens.LoadFromContainer(glfParametrosUsuario)

        If lclsItens.LocateWhere("FK_DEFINICAO_PARAMETRO = " & parDEFINICACAO_PARAMETRO, True) Then
            lstrRetorno = lclsItens.FieldByName("VALOR").AsString
        End If

        lclsItens = Nothing
        Return lstrRetorno
    End Function
    ''' <summary>
    ''' Handles only definition 1: its VALOR is passed with glbExercicio to funProcuraDescricaoUG,
    ''' and that text is returned. Any other definition, or an empty value, gives "". The value is
    ''' looked up twice, once for the test and once for the call.
    ''' </summary>
    Function RetornaDescricaoParametro(ByVal parDEFINICACAO_PARAMETRO As Short) As String
        Dim lstrRetorno As String = ""

        If parDEFINICACAO_PARAMETRO = 1 Then
            If RetornaValorParametro(parDEFINICACAO_PARAMETRO) <> "" Then
                lstrRetorno = modLCUG.funProcuraDescricaoUG(RetornaValorParametro(parDEFINICACAO_PARAMETRO), glbExercicio)
            End If
        End If

        Return lstrRetorno
    End Function
End Class
