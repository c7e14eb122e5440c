' Holds one row of web service settings from DADOS_ESFINGE_WEBSERVICE in the container glfDados.
' Every property reads that row by column name, and the writable properties update it. Inicializa
' fills the container for one management unit. Grava then inserts a row when ID is zero or less
' and otherwise updates the row by ID; Exclui deletes it. Both Grava and Exclui write a history
' entry through GeraLog. CarregaDadosPadrao reads shared values into a separate container.
' subChamaModuloJALTENOR launches an external executable whose folder is kept in ParametrosGerais,
' and asks the user for the folder when it is missing.
Imports VBLibrary
Imports System.Text
Imports SULibrary
Imports [AS].Comum
Imports LC.Resources
Imports VisualBasic6_Support

Public Class clsESfingeWS
    Implements IDisposable

    ''' <summary>
    ''' Name stored as the feature in each history entry that GeraLog writes.
    ''' </summary>
    Private Const CNT_NOME_FUNCIONALIDADE As String = "E-SFINGE WebServices"

    ''' <summary>
    ''' subChamaModuloJALTENOR looks for an open window with this title so it can reuse it, and
    ''' ChamaTela passes the same text literally as an argument to the launched program.
    ''' </summary>
    Private Const NOME_TELA_WEBSERVICE As String = "Geração/Transmissão do e-SFINGE Web Service - TCE/SC"
    ''' <summary>
    ''' The constructor creates this container, so it exists as soon as the object does, but it
    ''' holds the settings row only after Inicializa has loaded it.
    ''' </summary>
    Dim glfDados As clsContainer

    ''' <summary>
    ''' Row count as reported by the container; after Inicializa it tells callers whether the unit
    ''' already has a stored row.
    ''' </summary>
    Public ReadOnly Property count As Integer
        Get
            Return glfDados.Count
        End Get
    End Property

    ''' <summary>
    ''' Read-only key of the loaded row. Grava treats a value of zero or less as a new record, and
    ''' Exclui does nothing in that case.
    ''' </summary>
    Public ReadOnly Property ID As Integer
        Get
            Return glfDados.FieldByName("ID").AsInteger
        End Get
    End Property

    Public Property UNIDADE_GESTORA As Integer
        Get
            Return glfDados.FieldByName("UNIDADE_GESTORA").AsInteger
        End Get
        Set(pData As Integer)
            glfDados.FieldByName("UNIDADE_GESTORA").AsInteger = pData
        End Set
    End Property

    Public Property CAMINHO_GERACAO As String
        Get
            Return glfDados.FieldByName("CAMINHO_GERACAO").AsString
        End Get
        Set(pData As String)
            glfDados.FieldByName("CAMINHO_GERACAO").AsString = pData
        End Set
    End Property

    Public Property CAMINHO_WEBSERVICE As String
        Get
            Return glfDados.FieldByName("CAMINHO_WEBSERVICE").AsString
        End Get
        Set(pData As String)
            glfDados.FieldByName("CAMINHO_WEBSERVICE").AsString = pData
        End Set
    End Property

    Public Property USUARIO_WEBSERVICE As String
        Get
            Return glfDados.FieldByName("USUARIO_WEBSERVICE").AsString
        End Get
        Set(pData As String)
            glfDados.FieldByName("USUARIO_WEBSERVICE").AsString = pData
        End Set
    End Property

    Public Property SENHA_USUARIO_WEBSERVICE As String
        Get
            Return glfDados.FieldByName("SENHA_USUARIO_WEBSERVICE").AsString
        End Get
        Set(pData As String)
            glfDados.FieldByName("SENHA_USUARIO_WEBSERVICE").AsString = pData
        End Set
    End Property

    Public Property LINHAS_BLOCO As Integer
        Get
            Return glfDados.FieldByName("LINHAS_BLOCO").AsInteger
        End Get
        Set(pData As Integer)
            glfDados.FieldByName("LINHAS_BLOCO").AsInteger = pData
        End Set
    End Property

    Public Property UNIDADE_GESTORA_TCE As Integer
        Get
            Return glfDados.FieldByName("UNIDADE_GESTORA_TCE").AsInteger
        End Get
        Set(pData As Integer)
            glfDados.FieldByName("UNIDADE_GESTORA_TCE").AsInteger = pData
        End Set
    End Property

    Public Property USUARIO_INTERNO As String
        Get
            Return glfDados.FieldByName("USUARIO_INTERNO").AsString
        End Get
        Set(pData As String)
            glfDados.FieldByName("USUARIO_INTERNO").AsString = pData
        End Set
    End Property

    Public Property SENHA_USUARIO_INTERNO As String
        Get
            Return glfDados.FieldByName("SENHA_USUARIO_INTERNO").AsString
        End Get
        Set(pData As String)
            glfDados.FieldByName("SENHA_USUARIO_INTERNO").AsString = pData
        End Set
    End Property

    Public Property CAMINHO_WEBSERVICE_GARMETIX As String
        Get
            Return glfDados.FieldByName("CAMINHO_WEBSERVICE_GARMETIX").AsString
        End Get
        Set(pData As String)
            glfDados.FieldByName("CAMINHO_WEBSERVICE_GARMETIX").AsString = pData
        End Set
    End Property

    Public Property TIMEOUT_ATUALIZACAO_STATUS As Integer
        Get
            ' The value is kept in the container as text and converted with CInt on read, so an
            ' empty or non-numeric value raises a conversion error. The setter writes the number
            ' back as a string, for example 30 becomes "30".
            Return CInt(glfDados.FieldByName("TIMEOUT_ATUALIZACAO_STATUS").AsString)
        End Get
        Set(pData As Integer)
            glfDados.FieldByName("TIMEOUT_ATUALIZACAO_STATUS").AsString = CStr(pData)
        End Set
    End Property

    ''' <summary>
    ''' Loads the settings row for unit parUG into glfDados and returns True when that succeeds. The
    ''' query names every column the properties use, so when the load leaves no field definitions,
    ''' LoadFieldsFromSQL builds them from the same statement.
    ''' </summary>
    Public Function Inicializa(parUG As Short) As Boolean

        On Error GoTo L0

        Dim sqlstm As New StringBuilder()

        ' Any path that does not return True, including a load that reports failure, falls through
        ' to L0 and shows the translated error while the result stays False.
        Inicializa = False

        sqlstm.AppendLine("SELECT ID")
        sqlstm.AppendLine("     , UNIDADE_GESTORA")
        sqlstm.AppendLine("     , CAMINHO_GERACAO")
        sqlstm.AppendLine("     , CAMINHO_WEBSERVICE")
        sqlstm.AppendLine("     , USUARIO_WEBSERVICE")
        sqlstm.AppendLine("     , SENHA_USUARIO_WEBSERVICE")
        sqlstm.AppendLine("     , LINHAS_BLOCO")
        sqlstm.AppendLine("     , UNIDADE_GESTORA_TCE")
        sqlstm.AppendLine("     , USUARIO_INTERNO")
        sqlstm.AppendLine("     , SENHA_USUARIO_INTERNO")
        sqlstm.AppendLine("     , CAMINHO_WEBSERVICE_GARMETIX")
        sqlstm.AppendLine("     , TIMEOUT_ATUALIZACAO_STATUS")
        sqlstm.AppendLine("  FROM DADOS_ESFINGE_WEBSERVICE")
        ' parUG is a Short written straight into the statement, giving a plain numeric filter such
        ' as WHERE UNIDADE_GESTORA = 12.
        sqlstm.AppendLine($" WHERE UNIDADE_GESTORA = {parUG}")

        If glfDados.LoadFromSQL(sqlstm.ToString, Nothing, 0, False) Then

            ' OrElse short-circuits, so LoadFieldsFromSQL runs only when FieldCount is zero after
            ' the load.
            If (glfDados.FieldCount > 0) OrElse glfDados.LoadFieldsFromSQL(sqlstm.ToString, Nothing, 0) Then
                Return True
            End If

        End If

L0:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Returns "*" when pMostraOculta is True and an empty string when it is False, for use as a
    ''' password mask character.
    ''' </summary>
    Public Function MostraOcultaSenha(pMostraOculta As Boolean) As String

        Try

            If pMostraOculta Then

                MostraOcultaSenha = "*"

            Else

                MostraOcultaSenha = ""

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Fills a clsUnidadeGestora with unit pUgESfinge and year pExercicio, then asks Existe whether
    ''' it exists. It returns Nothing when Existe reports no values, with any message passed back
    ''' through pMensagem, and returns the object otherwise. After an exception it shows the error,
    ''' and the result stays Nothing.
    ''' </summary>
    Public Function CarregaUnidadeGestora(pExercicio As Short, pUgESfinge As Short, ByRef pMensagem As String) As clsUnidadeGestora

        Dim infoUnidade As New clsUnidadeGestora

        Try

            infoUnidade.cdUnidadeGestora = pUgESfinge

            infoUnidade.dtAno = pExercicio

            If infoUnidade.Existe(pMensagem) = enuTipoRetornoConsulta.SemValores Then
                Return Nothing
            End If

            Return infoUnidade

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Saves the current property values and returns True once the statement has run and the
    ''' history entry has been written. It inserts a row when ID is zero or less and otherwise
    ''' updates the row with that ID. Any exception shows the translated error and returns False.
    ''' </summary>
    Public Function Grava(parMenu) As Boolean

        Try

            Using sqlstm As clsQuery = clsQuery.NewRaw("")

                Dim Funcionalidade As enuTipoOperacao
                Dim DescFuncionalidade As String

                'Grava Dados Padrões 
                If ID <= 0 Then '(INCLUSÃO)

                    ' The operation type and its label are set together so that the history entry
                    ' written after Execute matches the statement that ran.
                    Funcionalidade = enuTipoOperacao.Inclusao
                    DescFuncionalidade = "Inclusão"

                    sqlstm.Append("INSERT INTO DADOS_ESFINGE_WEBSERVICE")
                    sqlstm.Append("     ( UNIDADE_GESTORA")
                    sqlstm.Append("     , CAMINHO_GERACAO")
                    sqlstm.Append("     , CAMINHO_WEBSERVICE")
                    sqlstm.Append("     , USUARIO_WEBSERVICE")
                    sqlstm.Append("     , SENHA_USUARIO_WEBSERVICE")
                    sqlstm.Append("     , LINHAS_BLOCO")
                    sqlstm.Append("     , UNIDADE_GESTORA_TCE")
                    sqlstm.Append("     , USUARIO_INTERNO")
                    sqlstm.Append("     , SENHA_USUARIO_INTERNO")
                    sqlstm.Append("     , CAMINHO_WEBSERVICE_GARMETIX")
                    sqlstm.Append("     , TIMEOUT_ATUALIZACAO_STATUS")
                    sqlstm.Append("     )")
                    sqlstm.Append("VALUES")
                    ' Numbers are written bare and text goes through clsSQL.StringToSQL. The value
                    ' list must keep the same order and count as the column list above.
                    sqlstm.Append($"    ( {UNIDADE_GESTORA}")
                    sqlstm.Append($"    , {clsSQL.StringToSQL(CAMINHO_GERACAO, False)}")
                    sqlstm.Append($"    , {clsSQL.StringToSQL(CAMINHO_WEBSERVICE, False)}")
                    sqlstm.Append($"    , {clsSQL.StringToSQL(USUARIO_WEBSERVICE, False)}")
                    sqlstm.Append($"    , {clsSQL.StringToSQL(SENHA_USUARIO_WEBSERVICE, False)}")
                    sqlstm.Append($"    , {LINHAS_BLOCO}")
                    sqlstm.Append($"    , {UNIDADE_GESTORA_TCE}")
                    sqlstm.Append($"    , {clsSQL.StringToSQL(USUARIO_INTERNO, False)}")
                    sqlstm.Append($"    , {clsSQL.StringToSQL(SENHA_USUARIO_INTERNO, False)}")
                    sqlstm.Append($"    , {clsSQL.StringToSQL(CAMINHO_WEBSERVICE_GARMETIX, False)}")
                    ' This value comes through the property getter, so the stored text is
                    ' converted to a number before it is written.
                    sqlstm.Append($"    , {TIMEOUT_ATUALIZACAO_STATUS}")
                    sqlstm.Append("    )")

                Else 'Alteração

                    Funcionalidade = enuTipoOperacao.Alteracao
                    DescFuncionalidade = "Edição"

                    sqlstm.Append("UPDATE DADOS_ESFINGE_WEBSERVICE")
                    ' UNIDADE_GESTORA is not in the SET list, so an update never moves the row to
                    ' another unit. Every other column is overwritten with what the container
                    ' currently holds.
                    sqlstm.Append($"   SET CAMINHO_GERACAO = {clsSQL.StringToSQL(CAMINHO_GERACAO, False)}")
                    sqlstm.Append($"     , CAMINHO_WEBSERVICE = {clsSQL.StringToSQL(CAMINHO_WEBSERVICE, False)}")
                    sqlstm.Append($"     , USUARIO_WEBSERVICE = {clsSQL.StringToSQL(USUARIO_WEBSERVICE, False)}")
                    sqlstm.Append($"     , SENHA_USUARIO_WEBSERVICE = {clsSQL.StringToSQL(SENHA_USUARIO_WEBSERVICE, False)}")
                    sqlstm.Append($"     , LINHAS_BLOCO = {LINHAS_BLOCO}")
                    sqlstm.Append($"     , UNIDADE_GESTORA_TCE = {UNIDADE_GESTORA_TCE}")
                    sqlstm.Append($"     , USUARIO_INTERNO =  {clsSQL.StringToSQL(USUARIO_INTERNO, False)}")
                    sqlstm.Append($"     , SENHA_USUARIO_INTERNO = {clsSQL.StringToSQL(SENHA_USUARIO_INTERNO, False)}")
                    sqlstm.Append($"     , CAMINHO_WEBSERVICE_GARMETIX = {clsSQL.StringToSQL(CAMINHO_WEBSERVICE_GARMETIX, False)}")
                    sqlstm.Append($"     , TIMEOUT_ATUALIZACAO_STATUS = {TIMEOUT_ATUALIZACAO_STATUS}")
                    ' The row is found by ID alone, not by unit.
                    sqlstm.Append($" WHERE ID = {ID}")

                End If

                ' The history entry below is written only if Execute returns without an exception.
                sqlstm.Execute("")

                ' Unit numbers are padded to four digits in the log text, so unit 12 appears as
                ' 0012.
                GeraLog(Funcionalidade, $"{DescFuncionalidade} - UG: { UNIDADE_GESTORA.ToString("0000")} - UG TCE: {UNIDADE_GESTORA_TCE.ToString("0000")} - Endereço do Web Service GARMETIX: {CAMINHO_WEBSERVICE_GARMETIX}", parMenu)

                Grava = True

            End Using
            Exit Function

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

            Grava = False

        End Try

    End Function

    ''' <summary>
    ''' Deletes the loaded row by ID and returns True when supExecutaSQL reports success. An ID of
    ''' zero or less returns False at once with no message. A failed execution falls into L0, which
    ''' shows the error, and the result stays False.
    ''' </summary>
    Public Function Exclui(parMenu) As Boolean

        On Error GoTo L0

        Dim SQLExecutado As Boolean
        Dim strSQL As String = Nothing

        Exclui = False

        If ID <= 0 Then Exit Function

        'Apaga os registros
        strSQL = strSQL & vbCr & "DELETE FROM DADOS_ESFINGE_WEBSERVICE"
        ' fugAjustaCampoSQL formats the ID as a number, giving a condition such as WHERE ID = 15.
        ' The vbCr separators only split the statement into lines.
        strSQL = strSQL & vbCr & "WHERE ID = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(CStr(ID), enuContainerDataType.supNumber, True)

        SQLExecutado = supExecutaSQL(strSQL, 512, Nothing)

        If SQLExecutado Then
            ' The log text uses the unit values still held in the container, padded the same way
            ' as in Grava.
            GeraLog(enuTipoOperacao.Exclusao, "Exclusão" & " - UG: " & VB6Methods.Format6(UNIDADE_GESTORA, "0000", 0, 0) & " - UG TCE: " & VB6Methods.Format6(UNIDADE_GESTORA_TCE, "0000", 0, 0), parMenu)
            Exclui = True
            Exit Function
        End If

L0:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Reads USUARIO_INTERNO, SENHA_USUARIO_INTERNO and LINHAS_BLOCO from the table's row with the
    ''' lowest ID, whatever its unit. The values go into a new local container that hides the class
    ''' field, so the loaded settings are left as they are. The container is returned whatever the
    ''' load reports, so callers must check it for rows; only an exception makes the result Nothing.
    ''' </summary>
    Public Function CarregaDadosPadrao() As clsContainer

        Dim glfDados As clsContainer
        Dim glbSQL As String = ""

        Try

            glfDados = New clsContainer

            '' Dados esfinge 

            glbSQL = Nothing

            ' TOP 1 with ORDER BY ID selects the row with the smallest ID; an empty table gives no
            ' rows.
            glbSQL = " SELECT top 1 USUARIO_INTERNO"
            glbSQL = glbSQL + ", SENHA_USUARIO_INTERNO "
            glbSQL = glbSQL + ", LINHAS_BLOCO "
            glbSQL = glbSQL + "FROM DADOS_ESFINGE_WEBSERVICE "
            glbSQL = glbSQL + " ORDER BY ID "

            glfDados.LoadFromSQL(glbSQL, Nothing, 0, False)

            Return glfDados

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Opens the accounts module JALTENOR.EXE from the folder kept under key CaminhoJALTENOR in
    ''' ParametrosGerais. If a window with the screen title is already open, it is brought forward
    ''' instead of starting a second copy.
    ''' </summary>
    Public Sub subChamaModuloJALTENOR()

        ' Any runtime error jumps to L0, which reports it through ExibeException and leaves
        ' without reaching L1.
        On Error GoTo L0

        Dim rsTabela As DAORecordset
        Dim blnCorrigeCaminho As Boolean
        Dim strCaminho As String

        glbSQL = "SELECT dsValor FROM ParametrosGerais WHERE dsChave = 'CaminhoJALTENOR'"

        If Not supCreateRecordset(glbSQL, supDesconectado, glbDatabase, glbDatabaseODBC, supSomenteLeitura, glbPlataforma, rsTabela) Then
            Exit Sub
        End If


        If Not rsTabela.EOF Then

            ' True means the stored folder can be used. It is cleared when the key is missing or
            ' the file is not found, which sends control to the folder prompt below.
            blnCorrigeCaminho = True

            ' An open window with the screen title is found first, so a second call only brings it
            ' forward and then jumps to L1 to close the recordset.
            If supAplicacaoAtiva(NOME_TELA_WEBSERVICE, False) Then

                VB6Methods.AppActivate6(NOME_TELA_WEBSERVICE, False)

                GoTo L1

            End If

            ' Dir6 returns an empty string when no file matches. The stored folder is joined with
            ' a backslash, so a stored folder F is checked as F\JALTENOR.EXE.
            If VB6Methods.Dir6(rsTabela("dsValor").Value & "\JALTENOR.EXE", FileAttribute.Normal) = "" Then

                supSMsgBox("O Arquivo JALTENOR.exe não foi encontrado nessa localização.", vbExclamation)

                blnCorrigeCaminho = False

            Else

                ' The trailing space after the executable name separates it from the INI path,
                ' which ChamaTela appends as the first argument.
                Call ChamaTela(CStr(rsTabela("dsValor").Value & "\JALTENOR.EXE "), App6.Path & "\LCCETIL.INI")

            End If

        Else

            blnCorrigeCaminho = False

            supSMsgBox("Não é possível abrir o módulo de Prestação de Contas." & vbCrLf & "Será necessário informar o caminho do executável do JALTENOR.exe.", vbInformation)

        End If

        ' Reached when the key is missing or the folder has no JALTENOR.EXE. If the user cancels the
        ' folder choice, nothing is stored and nothing is started.
        If Not blnCorrigeCaminho Then

            If clsSelecionaDiretorio.SelecionaDiretorioArquivo("Informe a Localização do Arquivo JALTENOR.EXE para abrir o módulo Prestação de Contas.", _
                                            "JALTENOR.EXE", _
                                            strCaminho, _
                                            "O Sistema não poderá ser executado enquanto não for informado a localização do arquivo JALTENOR.EXE.", _
                                            False) Then

                ' The old key is deleted before the insert so that only the new path remains under
                ' CaminhoJALTENOR. If either write fails, the sub leaves without launching.
                glbSQL = "DELETE FROM PARAMETROSGERAIS WHERE DSCHAVE = 'CaminhoJALTENOR'"

                If Not supCreateRecordset(glbSQL, supDesconectado, glbDatabase, glbDatabaseODBC, supEscrita, glbPlataforma) Then
                    Exit Sub
                End If

                ' Single quotes in the chosen folder are doubled so the path stays inside the SQL
                ' string literal. The INSERT gives no column list, so its two values fill the
                ' table's columns in order.
                glbSQL = "INSERT INTO PARAMETROSGERAIS VALUES ('CaminhoJALTENOR','" & Replace(strCaminho, "'", "''") & "')"

                If Not supCreateRecordset(glbSQL, supDesconectado, glbDatabase, glbDatabaseODBC, supEscrita, glbPlataforma) Then Exit Sub

                ' The path is read back from the table instead of using strCaminho, so the launch
                ' uses the value exactly as stored.
                glbSQL = "SELECT * FROM ParametrosGerais WHERE dsChave = 'CaminhoJALTENOR'"

                If Not supCreateRecordset(glbSQL, supDesconectado, glbDatabase, glbDatabaseODBC, supSomenteLeitura, glbPlataforma, rsTabela) Then
                    Exit Sub
                End If

                If Not rsTabela.EOF Then
                    Call ChamaTela(CStr(rsTabela("dsValor").Value & "\JALTENOR.EXE "), App6.Path & "\LCCETIL.INI")
                End If

            End If

        End If

L1:
        ' Shared exit for the normal path and for the already-open case. rsTabela has been opened
        ' on every path that reaches this line.
        rsTabela.Close()

        Exit Sub

L0:

        Call ExibeException(Nothing)

    End Sub

    ''' <summary>
    ''' Starts the program with Shell and returns its process ID. The command line holds the
    ''' executable path, the INI path, the year, then the quoted user code, screen title and
    ''' version. With Wait set to False the call does not wait for the program to finish.
    ''' </summary>
    Private Function ChamaTela(ByVal pCaminhoExe As String, ByVal pCaminhoIni As String) As Double
        ChamaTela = Shell(pCaminhoExe & pCaminhoIni & " " & CStr(glbExercicio) & " """ & CStr(glbCdUsuario) & """ ""Geração/Transmissão do e-SFINGE Web Service - TCE/SC"" """ & CStr(supRetornaVersao()) & """", _
                        AppWinStyle.NormalFocus, _
                        False, _
                        -1)
    End Function

    ''' <summary>
    ''' Called from New, so each instance starts with an empty container until Inicializa loads it.
    ''' </summary>
    Private Sub Class_Initialize_VB6()

        Try

            '**************************************************************************
            '**** Cria uma instancia para o container
            '*
            glfDados = New clsContainer

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Called from Dispose. Once the container reference is cleared, the properties can no longer
    ''' be read.
    ''' </summary>
    Private Sub Class_Terminate_VB6()

        Try

            '*******************************************************************************
            '**** Destroi o objeto de armazenamento
            '*
            glfDados = Nothing

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Writes one history entry. Inicializa and Insert are called in that order before any field is
    ''' set, and Grava then saves the entry with parMenu. The time is taken from Now and the user
    ''' from glbCdUsuario. Errors are shown here and not passed on, so a failed log does not change
    ''' the result of Grava or Exclui.
    ''' </summary>
    Private Sub GeraLog(parTipoOperacao As enuTipoOperacao, parDescricaoOperacao As String, parMenu As Object)
        Try

            Dim history As New clsHISTORICO_OPERACOES_LOG

            history.Inicializa()
            history.Insert()

            history.NomeFuncionalidade = CNT_NOME_FUNCIONALIDADE

            history.DataLog = Now()
            history.IdUsuario = glbCdUsuario
            history.TipoOperacao = parTipoOperacao
            history.DescricaoOperacao = parDescricaoOperacao

            history.Grava(parMenu)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Public Sub New()
        MyBase.New
        Class_Initialize_VB6
    End Sub

    ''' <summary>
    ''' Both the public Dispose and the Boolean overload only release the container; after that,
    ''' finalization is suppressed.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6
    End Sub

End Class
