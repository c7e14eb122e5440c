' Runs SQL for table TCPR_TIPO_FOLHA on glbDatabaseEmpresaODBC, building each statement by string
' concatenation. Every public method clears glfErro first and, on failure, stores Err.Number and
' its message there. On failure the two loaders return Nothing instead of a container. Grava works
' as an upsert keyed by ID: a SELECT decides between an INSERT and an UPDATE of
' CD_CONTROLE_TIPO_FOLHA alone.
Imports VBLibrary
Imports SULibrary

Class clsTCPRTipoFolhaDAL

    Dim glfErro As String

    Public Sub New()
        glfErro = ""
    End Sub

    '====================================================
    ' Métodos Públicos
    '====================================================

    Public Function TemErro() As Boolean
        If glfErro <> "" Then TemErro = True Else TemErro = False
    End Function


    Public Function ObtemErro() As String
        ObtemErro = glfErro
    End Function


    Public Function ObtemTodas() As clsContainer
        Dim wfDados As New clsContainer
        Dim wfSQL As String = "SELECT ID, DS_TIPO_FOLHA, CD_CONTROLE_TIPO_FOLHA "

        'Limpa informação de erro
        glfErro = ""

        wfSQL = wfSQL + " FROM TCPR_TIPO_FOLHA"
        wfSQL = wfSQL + " ORDER BY ID "

        ' On failure the function exits without assigning its result, so the caller receives
        ' Nothing and has to check TemErro.
        If Not wfDados.LoadFromSQL(wfSQL, glbDatabaseEmpresaODBC, 0, False) Then
            ' The message is Err.Number, a dash, and the error description.
            glfErro = Err.Number & " - " & ErrorToString
            Exit Function
        End If

        ObtemTodas = wfDados
    End Function


    Public Function Obtem(ByVal parID As Int16) As clsContainer
        Dim wfDados As New clsContainer
        Dim wfSQL As String = "SELECT ID, DS_TIPO_FOLHA, CD_CONTROLE_TIPO_FOLHA "

        'Limpa informação de erro
        glfErro = ""

        wfSQL = wfSQL + " FROM TCPR_TIPO_FOLHA"
        ' parID is Int16, so only a number can reach the WHERE clause.
        wfSQL = wfSQL + " WHERE ID = " & parID

        If Not wfDados.LoadFromSQL(wfSQL, glbDatabaseEmpresaODBC, 0, False) Then
            glfErro = Err.Number & " - " & ErrorToString
            Exit Function
        End If

        Obtem = wfDados
    End Function


    Public Function Grava(ByVal parObj As clsContainer) As Boolean
        Dim wfSQL As String = "SELECT ID, DS_TIPO_FOLHA, CD_CONTROLE_TIPO_FOLHA "
        Dim wfRecordset As DAORecordset

        'Limpa informação de erro
        glfErro = ""

        wfSQL = wfSQL + " FROM TCPR_TIPO_FOLHA"
        wfSQL = wfSQL & " WHERE ID = " & parObj.FieldByName("ID").AsInteger

        ' This SELECT only checks whether a row with this ID exists; EOF then chooses INSERT, and
        ' anything else chooses UPDATE.
        If Not supConsultaSQL(wfSQL, 0, glbDatabaseEmpresaODBC, wfRecordset) Then
            glfErro = Err.Number & " " & ErrorToString
            Grava = False
            Exit Function
        End If

        If wfRecordset.EOF Then
            wfSQL = "INSERT INTO TCPR_TIPO_FOLHA"
            wfSQL = wfSQL + "       ("
            wfSQL = wfSQL + "       ID"
            wfSQL = wfSQL + "     , DS_TIPO_FOLHA"
            wfSQL = wfSQL + "     , CD_CONTROLE_TIPO_FOLHA"
            wfSQL = wfSQL + "       ) VALUES ("
            wfSQL = wfSQL + "       " & parObj.FieldByName("ID").AsInteger
            wfSQL = wfSQL + "     , " & parObj.FieldByName("DS_TIPO_FOLHA").AsInteger
            wfSQL = wfSQL + "     , " & parObj.FieldByName("CD_CONTROLE_TIPO_FOLHA").AsInteger
            wfSQL = wfSQL + "       )"
        Else
            ' An existing row keeps its DS_TIPO_FOLHA; only CD_CONTROLE_TIPO_FOLHA is rewritten.
            wfSQL = "UPDATE TCPR_TIPO_FOLHA"
            wfSQL = wfSQL & "   SET CD_CONTROLE_TIPO_FOLHA = " & parObj.FieldByName("CD_CONTROLE_TIPO_FOLHA").AsInteger
            wfSQL = wfSQL & " WHERE ID = " & parObj.FieldByName("ID").AsInteger
        End If

        If Not supExecutaSQL(wfSQL, 0, glbDatabaseEmpresaODBC) Then
            glfErro = Err.Number & " - " & ErrorToString
            Grava = False
            ' The recordset opened by the existence check is closed on both the failure path and
            ' the success path.
            wfRecordset.Close()
            Exit Function
        End If

        wfRecordset.Close()
        Grava = True
    End Function

    Public Function Exclui() As Boolean
        Dim wfSQL As String = "UPDATE TCPR_TIPO_FOLHA"

        'Limpa informação de erro
        glfErro = ""

        ' With no WHERE clause, this sets CD_CONTROLE_TIPO_FOLHA to 0 on every row of the table,
        ' and no row is removed.
        wfSQL = wfSQL & "   SET CD_CONTROLE_TIPO_FOLHA = 0"

        'Executa o comando SQL
        If Not supExecutaSQL(wfSQL, 0, glbDatabaseEmpresaODBC) Then
            glfErro = Err.Number & " - " & ErrorToString
            Exclui = False
            Exit Function
        End If

        Exclui = True
    End Function

End Class
