''' <summary>
''' Runs the SQL behind the SIOPE parameter data against the company database globals
''' glbDatabaseEmpresaODBC and glbDataBaseEmpresa, using SULibrary helpers to load, open recordsets
''' and execute. Obtem loads SIOPE_PARAMETRO into a container. Grava chooses between INSERT and
''' UPDATE by checking whether the table has any row. Exclui blanks the columns instead of deleting
''' rows, and ExisteVerbaInformada tests whether SIOPE_VERBA_GP has any row. Each data method first
''' clears glfErro; when a library call reports failure, it stores Err.Number and the ErrorToString
''' message there, so callers check TemErro after each call.
''' </summary>
Friend Class clsSIOPEParametroDAL

    '====================================================================================================================================================================================================
    '= DECLARAÇÃO DE VARIAVEIS
    '====================================================================================================================================================================================================

    'Variáveis de classe
    Private glfErro As String


    Public Sub New()
        MyBase.New()
        glfErro = ""
    End Sub

    '====================================================================================================================================================================================================
    '= MÉTODOS E FUNÇÕES COMUNS
    '====================================================================================================================================================================================================
    '---------------------------------------------------------------------------------------------------------------------
    ' Verifica se houve erro, retorna True se houve, e False caso contrário
    '---------------------------------------------------------------------------------------------------------------------
    Public Function TemErro() As Boolean
        If glfErro = "" Then TemErro = False Else TemErro = True
    End Function

    '--------------------------------------------------------------------------------------------------------------------
    ' Retorna a descrição do erro
    '-----------------------------------------------------------------------------------------------------------------------
    Public Function ObtemErro() As String
        ObtemErro = glfErro
    End Function

    '====================================================================================================================================================================================================
    '= MÉTODOS E FUNÇÕES ESPECÍFICOS DESTE DAO
    '====================================================================================================================================================================================================
    '---------------------------------------------------------------------------------------------------------------------
    'Função: Obtem
    '---------------------------------------------------------------------------------------------------------------------
    'Método usado para obter os dados
    '---------------------------------------------------------------------------------------------------------------------
    Public Function Obtem() As SULibrary.clsContainer

        '--------------------------------------------------------------------------------------------------------------------
        'Declaração de variáveis
        '--------------------------------------------------------------------------------------------------------------------
        Dim lobjResultado As New SULibrary.clsContainer
        Dim lstrSQL As String

        '--------------------------------------------------------------------------------------------------------------------
        'Inicializações
        '--------------------------------------------------------------------------------------------------------------------
        lstrSQL = "SELECT IN_UTILIZA_CP, DS_CAMINHO_INI_CP FROM SIOPE_PARAMETRO"

        ' The SELECT has no WHERE, so every row of SIOPE_PARAMETRO is loaded; the BLL works on
        ' whichever row its container is positioned at.
        glfErro = ""

        '--------------------------------------------------------------------------------------------------------------------
        'Obtem os dados
        '--------------------------------------------------------------------------------------------------------------------
        If Not lobjResultado.LoadFromSQL(lstrSQL, glbDatabaseEmpresaODBC, 0, False) Then
            ' Err is read right after the failed call, before anything else can change it. Exit
            ' Function leaves Obtem unassigned, so the caller receives Nothing.
            glfErro = Err.Number & " - " & ErrorToString()
            Exit Function
        End If

        Obtem = lobjResultado

    End Function

    '---------------------------------------------------------------------------------------------------------------------
    'Função: Grava
    '---------------------------------------------------------------------------------------------------------------------
    'Método usado para gravar os dados
    '---------------------------------------------------------------------------------------------------------------------
    Public Function Grava(parObj As SULibrary.clsContainer) As Boolean

        Dim lstrSQL As String
        ' Used only to find out whether SIOPE_PARAMETRO already has a row; none of its columns are
        ' read.
        Dim lrcRecordset As VBLibrary.DAORecordset

        lstrSQL = "SELECT DS_CAMINHO_INI_CP FROM SIOPE_PARAMETRO"

        glfErro = ""

        ' Opens the recordset in SULibrary.TipoRecordset.Aberto mode on the platform in
        ' SULibrary.modSUSQL.glbPlataforma. A failed open returns before any SQL is built.
        If Not SULibrary.supCreateRecordset(lstrSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Aberto, SULibrary.modSUSQL.glbPlataforma, lrcRecordset) Then
            glfErro = Err.Number & " - " & ErrorToString()
            Grava = False
            Exit Function
        End If

        '-----------------------------------------------------------------------------------------------------------------------
        'Monta o SQL
        '-----------------------------------------------------------------------------------------------------------------------
        If lrcRecordset.EOF Then
            ' An empty table gets an INSERT. For example, IN_UTILIZA_CP = 1 yields text beginning
            ' "INSERT INTO SIOPE_PARAMETRO (IN_UTILIZA_CP,DS_CAMINHO_INI_CP) VALUES ( 1," followed
            ' by the path.
            lstrSQL = "INSERT INTO SIOPE_PARAMETRO (IN_UTILIZA_CP,DS_CAMINHO_INI_CP) VALUES ( "
            ' Values come from parObj.FieldByName, so what is written is whatever the container's
            ' fields return at this moment.
            lstrSQL = lstrSQL & parObj.FieldByName("IN_UTILIZA_CP").AsInteger & ","
            ' The path goes through SULibrary.supDuplicaAspas and is then wrapped in double-quote
            ' characters, which this SQL text uses as its string delimiters.
            lstrSQL = lstrSQL & """" & SULibrary.supDuplicaAspas(parObj.FieldByName("DS_CAMINHO_INI_CP").AsString) & """"
            lstrSQL = lstrSQL & ")"
        Else
            ' When at least one row exists, the UPDATE has no WHERE clause, so every row of the
            ' table receives the same two values.
            lstrSQL = "UPDATE SIOPE_PARAMETRO SET "
            lstrSQL = lstrSQL & " IN_UTILIZA_CP = " & parObj.FieldByName("IN_UTILIZA_CP").AsInteger
            lstrSQL = lstrSQL & " ,DS_CAMINHO_INI_CP = " & """" & SULibrary.supDuplicaAspas(parObj.FieldByName("DS_CAMINHO_INI_CP").AsString) & """"
        End If

        '-----------------------------------------------------------------------------------------------------------------------
        'Atualiza o banco de dados
        '-----------------------------------------------------------------------------------------------------------------------
        If Not SULibrary.supExecutaSQL(lstrSQL, 0, glbDatabaseEmpresaODBC) Then
            ' Err is captured as in Obtem, and False is returned.
            glfErro = Err.Number & " - " & ErrorToString()
            Grava = False
            Exit Function
        End If

        lrcRecordset.Close()

        Grava = True

    End Function
    Public Function Exclui(parObj As SULibrary.clsContainer) As Boolean

        Dim lstrSQL As String


        '-----------------------------------------------------------------------------------------------------------------------
        'Inicializações
        '-----------------------------------------------------------------------------------------------------------------------
        lstrSQL = "UPDATE SIOPE_PARAMETRO SET "
        ' Every row of SIOPE_PARAMETRO is reset by a fixed UPDATE rather than removed by a DELETE,
        ' so the rows remain and a later Grava takes its UPDATE branch.
        glfErro = ""


        '-----------------------------------------------------------------------------------------------------------------------
        'Monta o SQL
        '-----------------------------------------------------------------------------------------------------------------------
        lstrSQL = lstrSQL & " IN_UTILIZA_CP = 0"
        ' The empty path is written with two single quotes, producing the text "DS_CAMINHO_INI_CP
        ' = '' ", unlike the double-quoted values in Grava.
        lstrSQL = lstrSQL & " ,DS_CAMINHO_INI_CP = " & "''" & " "

        '-----------------------------------------------------------------------------------------------------------------------
        'Executa o SQL
        '-----------------------------------------------------------------------------------------------------------------------
        If Not SULibrary.supExecutaSQL(lstrSQL, 0, glbDatabaseEmpresaODBC) Then
            ' Failure handling matches Grava: the error text is built from Err and False is
            ' returned.
            glfErro = Err.Number & " - " & ErrorToString()
            Exclui = False
            Exit Function
        End If

        Exclui = True


    End Function
    Public Function ExisteVerbaInformada() As Boolean

        Dim lstrSQL As String
        Dim lobjresult As New SULibrary.clsContainer

        lstrSQL = "SELECT ID FROM SIOPE_VERBA_GP"

        ' Starts at False, so both an empty table and a failed load return False; only glfErro
        ' tells the two apart.
        ExisteVerbaInformada = False
        glfErro = ""

        If Not lobjresult.LoadFromSQL(lstrSQL, glbDatabaseEmpresaODBC, 0, False) Then
            glfErro = Err.Number & " - " & ErrorToString()
            Exit Function
        End If

        ' Only the row count matters; the ID values themselves are never read.
        If lobjresult.Count > 0 Then
            ExisteVerbaInformada = True
        End If

        ' Releases the local container reference before returning.
        lobjresult = Nothing

    End Function


End Class
