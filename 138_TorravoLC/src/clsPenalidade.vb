' Loads, saves, deletes and looks up rows of the PENALIDADE table through the shared connection
' glbDataBaseODBC. ProcuraporCodigo and ProcuraporID fill the three private fields from a row.
' Grava then chooses INSERT or UPDATE by whether a row with the held ID exists, so a fresh or
' cleared object is inserted. Every method with an error handler except PossuiContrato re-raises
' errors with its own name as source.
Imports [AS].Comum
Imports VBLibrary
Imports SULibrary


Public Class clsPenalidade
    ''' <summary>
    ''' Set only by ProcuraporCodigo, ProcuraporID and Limpa. ID has no setter, so Grava and Exclui
    ''' act on the row last loaded.
    ''' </summary>
    Private glfID As Integer
    Private glfCodigo As Integer
    Private glfDescricao As String = ""
    Public Property Codigo() As Integer
        Get
            Codigo = glfCodigo
        End Get
        Set(ByVal Codigo As Integer)
            glfCodigo = Codigo
        End Set
    End Property

    Public Property Descricao() As String
        Get
            Descricao = glfDescricao
        End Get
        Set(ByVal Descricao As String)
            glfDescricao = Descricao
        End Set
    End Property

    Public ReadOnly Property ID As Integer
        Get
            Return glfID
        End Get
    End Property

    ''' <summary>
    ''' Returns True only after both the write and the log entry succeed. A False from
    ''' supConsultaSQL, supExecutaSQL or supLogAtualizacao exits with False, while raised errors
    ''' propagate to the caller.
    ''' </summary>
    Public Function Grava(ByVal parMenu As Object) As Boolean
        Dim strSQL As String = ""
        Dim rGravacao As DAORecordset
        Dim blnNovo As Boolean

        On Error GoTo TrataErro

        Grava = False

        If Codigo = 0 Then
            Err.Raise(Err.Number, , "Código nao informado.", Err.HelpFile, Err.HelpContext)
        End If
        ' Comparing a string with Nothing using = is also true for an empty string, so a Descricao
        ' of "" is rejected too.
        If Descricao = Nothing Then
            Err.Raise(Err.Number, , "Descrição nao informada.", Err.HelpFile, Err.HelpContext)
        End If
        

        strSQL = Nothing

        strSQL &= "SELECT TOP 1 1"
        strSQL &= "  FROM PENALIDADE"
        strSQL &= " WHERE ID = " & ID

        If Not supConsultaSQL(strSQL, adOpenForwardOnly, glbDataBaseODBC, rGravacao) Then Exit Function

        ' EOF means no row has this ID. For example, after Limpa the ID is 0, the probe finds
        ' nothing and an INSERT follows. If ProcuraporCodigo loaded ID 7, the probe finds row 7
        ' and UPDATE … WHERE ID = 7 runs.
        blnNovo = rGravacao.EOF
        rGravacao.Close()

        strSQL = Nothing

        If blnNovo Then

            strSQL &= "INSERT INTO PENALIDADE"
            strSQL &= "       ("
            strSQL &= "       CODIGO"
            strSQL &= "     , DESCRICAO"
            strSQL &= "       ) VALUES ("
            strSQL &= "       " & fugAjustaCampoSQL(ByVal6(Codigo), enuContainerDataType.gctInteger, False)
            strSQL &= "     , " & fugAjustaCampoSQL(ByVal6(Descricao), enuContainerDataType.gctString, False)
            strSQL &= "       )"

        Else

            strSQL &= "UPDATE PENALIDADE"
            strSQL &= "   SET CODIGO = " & fugAjustaCampoSQL(ByVal6(Codigo), enuContainerDataType.gctInteger, False)
            strSQL &= "     , DESCRICAO = " & fugAjustaCampoSQL(ByVal6(Descricao), enuContainerDataType.gctString, False)
            strSQL &= " WHERE ID = " & ID

        End If

        If Not supExecutaSQL(strSQL) Then Exit Function

        If Not supLogAtualizacao(parMenu, (If(blnNovo, "Inc", "Alt")) & " PENALIDADE - ID = " & ID) Then Exit Function


        Grava = True

        Exit Function
TrataErro:

        ' Both validation raises above and any runtime error land here. They are re-raised with
        ' source Grava, so callers see an exception rather than False.
        Err.Raise(Err.Number, "Grava", Err.Description, Err.HelpFile, Err.HelpContext)

    End Function

    Public Sub GeraProximoCodigo()
        Dim strSQL As String = ""
        Dim cntDados As New clsContainer

        On Error GoTo TrataErro

        strSQL = Nothing
        strSQL &= "SELECT MAX(CODIGO) AS CODIGO FROM PENALIDADE "

        If Not cntDados.LoadFromSQL(strSQL, glbDataBaseODBC) Then Exit Sub

        ' Takes the highest stored CODIGO plus one, so 14 becomes 15. It only sets Codigo and
        ' writes nothing, so two callers can get the same number before either calls Grava.
        Me.Codigo = cntDados.FieldByName("CODIGO").AsInteger + 1

        Exit Sub
TrataErro:

        Err.Raise(Err.Number, "GeraProximoCodigo", Err.Description, Err.HelpFile, Err.HelpContext)

    End Sub

    Public Function Exclui(ByVal parMenu As Object) As Boolean
        Dim strSQL As String

        On Error GoTo TrataErro

        Exclui = 0

        ' The guard checks Codigo, but the DELETE below selects the row by ID.
        If Me.Codigo = 0 Then
            Err.Raise(Err.Number, "Código nao informado.", Err.Description, Err.HelpFile, Err.HelpContext)
        End If

        strSQL = Nothing
        strSQL &= "DELETE PENALIDADE "
        strSQL &= " WHERE ID = " & ID

        If Not supExecutaSQL(strSQL) Then Exit Function

        If Not supLogAtualizacao(parMenu, "Exc PENALIDADE - ID = " & ID) Then Exit Function

        Exclui = True

        Exit Function
TrataErro:

        Err.Raise(Err.Number, "Exclui", Err.Description, Err.HelpFile, Err.HelpContext)

    End Function

    ''' <summary>
    ''' Only assigns shared globals used by a generic lookup screen and queries nothing. The query
    ''' text keeps an @ marker after DESCRICAO, which this class never replaces.
    ''' </summary>
    Sub Prepara_Consulta()


        glbConnect = glbDataBaseODBC.Connect


        glbTituloConsulta = "Consulta Penalidades"

        glbNomeTabela = "PENALIDADE"

        glbCampo = "CODIGO @DESCRICAO"

        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "[06] [50]"

        glbRetorno = "CODIGO"


        glbSQL = "SELECT CODIGO, DESCRICAO"
        glbSQL &= " FROM PENALIDADE"
        glbSQL &= " WHERE 1=1 AND DESCRICAO @ "
        glbSQL &= " ORDER BY CODIGO"

    End Sub

    Public Function ProcuraporCodigo(ByVal parCodigo As Integer) As Boolean
        Dim strSQL As String = ""
        Dim rDados As clsContainer

        On Error GoTo TrataErro

        ProcuraporCodigo = False

        rDados = New clsContainer()

        strSQL = ObterSQLProcura() & " WHERE Codigo = " & parCodigo

        If Not rDados.LoadFromSQL(strSQL, glbDataBaseODBC) Then Exit Function

        ProcuraporCodigo = rDados.Count > 0



        ' When no row matches, the previous Codigo, Descricao and ID are kept, so the object still
        ' describes the last loaded row.
        If ProcuraporCodigo Then
            Me.Descricao = rDados.FieldByName("DESCRICAO").AsString
            Me.glfID = rDados.FieldByName("ID").AsInteger()
            Me.Codigo = rDados.FieldByName("CODIGO").AsInteger

        End If


        Exit Function
TrataErro:

        Err.Raise(Err.Number, "ProcuraporCodigo", Err.Description, Err.HelpFile, Err.HelpContext)

    End Function

    ''' <summary>
    ''' A shared SELECT with no WHERE clause. Both lookups append their own filter to it.
    ''' </summary>
    Private Function ObterSQLProcura() As String

        ObterSQLProcura = Nothing
        ObterSQLProcura &= "SELECT CODIGO"
        ObterSQLProcura &= "     ,DESCRICAO"
        ObterSQLProcura &= "     ,ID"
        ObterSQLProcura &= "  FROM PENALIDADE"

    End Function

    Public Function ProcuraporID(ByVal parID As Integer) As Boolean
        Dim cntDados As New clsContainer
        Dim strSQL As String = ""

        On Error GoTo TrataErro

        ProcuraporID = False

        strSQL = ObterSQLProcura() & " WHERE ID = " & parID

        ' Unlike ProcuraporCodigo, no connection argument is passed to LoadFromSQL here.
        If Not cntDados.LoadFromSQL(strSQL) Then Exit Function

        ProcuraporID = cntDados.Count > 0

        If ProcuraporID Then
            Me.Descricao = cntDados.FieldByName("DESCRICAO").AsString
            Me.glfID = cntDados.FieldByName("ID").AsInteger
            Me.Codigo = cntDados.FieldByName("CODIGO").AsInteger

        End If

        Exit Function
TrataErro:

        Err.Raise(Err.Number, "ProcuraporCodigo", Err.Description, Err.HelpFile, Err.HelpContext)

    End Function
    Public Function PossuiContrato() As Boolean
        Dim strSQL As String
        Dim rConsulta As DAORecordset
        On Error GoTo TrataErro

        If Not supConsultaSQL(" SELECT CP.ID " &
                              ", C.ID " &
                              ", C.DESCRICAO " &
                              "  FROM CONTRATO_PENALIDADE CP " &
                              "  INNER JOIN PENALIDADE C" &
                              "     ON C.ID = CP.ID_PENALIDADE" &
                              " WHERE C.ID = " & ID &
                              " ORDER BY DATA DESC", adOpenForwardOnly, glbDataBaseODBC, rConsulta) _
            Then Exit Function


        ' True when at least one CONTRATO_PENALIDADE row references this ID. On an error,
        ' supTrataErro is called and the function returns its default of False.
        PossuiContrato = (Not rConsulta.EOF)

        Exit Function

TrataErro:

        modRotinas.supTrataErro(Err)

    End Function
    Public Sub Limpa()
        Me.Codigo = 0
        Me.Descricao = Nothing
        Me.glfID = 0

    End Sub
End Class
