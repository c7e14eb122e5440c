' Reads, rewrites and deletes the rows of one configurable table for one key pair. The table name
' is VAR_TABELA followed by parCadVar.cdTpCadastro, and rows are matched on CAMPO1 =
' parCdMatricula and CAMPO2 = parSqContrato. The column list, column types and sort order all come
' from the parCadVar definition. Its Campos container drives both the INSERT column list and each
' row's value list, so the two stay aligned because both walk Campos from the first record. Saving
' is a full replace: every row for the key is deleted before the rows of parDados are inserted.
Imports SULibrary
Imports VBLibrary.VB6Methods

Class clsCadastroVariavelFunc

    Public Function CarregarDados(parCadVar As clsCadastroVariavel, parCdMatricula As Integer, parSqContrato As Short) As clsContainer

        Dim wsql As String = ""
        Dim wchave As String = parCadVar.Chave
        Dim wdados As New clsContainer

        ' The last character of Chave is dropped before it is used in ORDER BY, so
        ' "campo3,campo4," becomes "campo3,campo4". An empty Chave leaves the query unsorted.
        If wchave <> "" Then
            wchave = Mid(wchave, 1, Len6(wchave) - 1) ' elimina a última virgula que indica que continua
        End If

        wsql = "SELECT * FROM VAR_TABELA" & parCadVar.cdTpCadastro
        wsql = wsql & " WHERE CAMPO1 = " & parCdMatricula
        wsql = wsql & "   AND CAMPO2 = " & parSqContrato

        If wchave <> "" Then
            wsql = wsql & " order by " & wchave
        End If

        wdados.LoadFromSQL(wsql, glbDatabaseEmpresaODBC)

        Return wdados

    End Function


    Public Function GravarDados(parCadVar As clsCadastroVariavel, parCdMatricula As Integer, parSqContrato As Short, parDados As clsContainer)

        Dim wsql As String = ""
        ' The delete runs before any insert, so parDados replaces the stored rows completely. With
        ' an empty parDados, the key is left with no rows at all.
        Dim wsql1 As String = "DELETE FROM VAR_TABELA" & parCadVar.cdTpCadastro
        wsql1 = wsql1 & " WHERE CAMPO1 = " & parCdMatricula
        wsql1 = wsql1 & "   AND CAMPO2 = " & parSqContrato
        Dim wsql2 As String = ""
        Dim wcampos As String = ""

        'esta rotina também é usada no carregar modelo solicitação
        supExecutaSql(wsql1, 512, glbDatabaseEmpresaODBC)
        ''apaga os registros existentes

        wsql = "INSERT INTO VAR_TABELA" & parCadVar.cdTpCadastro & " (campo1, campo2"
        ' Column list: campo1 and campo2 first, then each dsIdentificacaoCampo in Campos order.
        parCadVar.Campos.MoveFirst()
        Do While Not parCadVar.Campos.EOF
            wsql = wsql & ", " & parCadVar.Campos.FieldByName("dsIdentificacaoCampo").AsString
            parCadVar.Campos.MoveNext()
        Loop
        wsql = wsql & ") VALUES (" & parCdMatricula & ", " & parSqContrato ' o campos no parCadVar.Campos já estão na ordem do nrCampoBoletim

        parDados.MoveFirst()
        Do While Not parDados.EOF
            wsql2 = ""
            wcampos = ""
            parCadVar.Campos.MoveFirst()
            ' Values are appended in the same Campos order as the column list. wcampos joins the
            ' raw text of every field only to detect a blank row.
            Do While Not parCadVar.Campos.EOF
                wcampos = wcampos & parDados.Fields(parCadVar.Campos.FieldByName("dsIdentificacaoCampo").AsString).AsString
                ' Type A is quoted after supDuplicaAspas. Type D becomes #mm/dd/yyyy#, or null
                ' when blank. Any other type is null when blank, otherwise it is passed through
                ' supConverteNumeroFormatoAmericano.
                Select Case parCadVar.Campos.FieldByName("tpCampo").AsString
                    Case "A"
                        wsql2 = wsql2 & ", """ & supDuplicaAspas(parDados.Fields(parCadVar.Campos.FieldByName("dsIdentificacaoCampo").AsString).AsString) & """"
                    Case "D" 'datas
                        If parDados.Fields(parCadVar.Campos.FieldByName("dsIdentificacaoCampo").AsString).AsString = "" Then
                            wsql2 = wsql2 & ", null"
                        Else
                            wsql2 = wsql2 & ", #" & Format6(parDados.Fields(parCadVar.Campos.FieldByName("dsIdentificacaoCampo").AsString).AsDate, "mm/dd/yyyy") & "# "
                        End If
                    Case Else
                        If parDados.Fields(parCadVar.Campos.FieldByName("dsIdentificacaoCampo").AsString).AsString = "" Then
                            wsql2 = wsql2 & ", null"
                        Else
                            wsql2 = wsql2 & ", " & supConverteNumeroFormatoAmericano(parDados.Fields(parCadVar.Campos.FieldByName("dsIdentificacaoCampo").AsString).Value)
                        End If
                End Select
                parCadVar.Campos.MoveNext()
            Loop

            ' A row whose fields are all empty or spaces produces no INSERT, for example an
            ' untouched trailing grid row.
            If Trim(wcampos) <> "" Then ' tem dados - não insere linhas sem dados
                wsql2 = wsql2 & ") "
                wsql2 = wsql & wsql2
                supExecutaSql(wsql2, 0, glbDatabaseEmpresaODBC)
            End If
            parDados.MoveNext()
        Loop

    End Function

    Public Function ExcluiDados(parCadVar As clsCadastroVariavel, parCdMatricula As Integer, parSqContrato As Short, parDados As clsContainer)

        Dim wsql As String = "DELETE FROM VAR_TABELA" & parCadVar.cdTpCadastro
        wsql = wsql & " WHERE CAMPO1 = " & parCdMatricula
        wsql = wsql & "   AND CAMPO2 = " & parSqContrato

        supExecutaSql(wsql, 512, glbDatabaseEmpresaODBC)

    End Function

End Class
