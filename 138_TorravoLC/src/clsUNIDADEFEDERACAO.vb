' Wraps a clsContainer of UNIDADEFEDERACAO rows with a cursor and exposes each column of the
' current row as a property. Inicializa fills the container with a filtered SELECT. The getters
' and setters then read and write the row under the cursor. Grava sends that row back as an INSERT
' or an UPDATE, depending on whether its ID already exists in the table, and Exclui deletes it.
' GravaTodos and ExcluiTodos walk the cursor over the rows, stop at the first failure, and log
' each write through supLogAtualizacao.
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary

Public Class clsUNIDADEFEDERACAO

    ''' <summary>
    ''' Holds the loaded rows and the cursor position. Every property and navigation member
    ''' delegates here, so the current row is whatever Index points at.
    ''' </summary>
    Private glfDados As New clsContainer

    Public ReadOnly Property EOF() As Boolean
        Get
            Return glfDados.EOF
        End Get
    End Property

    Public Property Index() As Integer
        Get
            Return glfDados.Index
        End Get
        Set(ByVal vNewValue As Integer)
            glfDados.Index = vNewValue
        End Set
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return glfDados.Count
        End Get
    End Property

    Public Sub MoveFirst()
        glfDados.MoveFirst()
    End Sub
    Public Sub MoveLast()
        glfDados.MoveLast()
    End Sub
    Public Sub MoveNext()
        glfDados.MoveNext()
    End Sub
    Public Sub MovePrevious()
        glfDados.MovePrevious()
    End Sub

    ''' <summary>
    ''' Column accessors act on the row under the cursor. The getter narrows the container's integer
    ''' with CShort, which raises an overflow error for values outside the Short range.
    ''' </summary>
    Public Property cdPais() As Short
        Get
            Return CShort(glfDados.FieldByName("cdPais").AsInteger)
        End Get
        Set(ByVal vNewValue As Short)
            glfDados.FieldByName("cdPais").AsInteger = vNewValue
        End Set
    End Property

    Public Property cdUF() As Short
        Get
            Return CShort(glfDados.FieldByName("cdUF").AsInteger)
        End Get
        Set(ByVal vNewValue As Short)
            glfDados.FieldByName("cdUF").AsInteger = vNewValue
        End Set
    End Property

    Public Property nmUF() As String
        Get
            Return glfDados.FieldByName("nmUF").AsString
        End Get
        Set(ByVal vNewValue As String)
            glfDados.FieldByName("nmUF").AsString = vNewValue
        End Set
    End Property

    Public Property sgUF() As String
        Get
            Return glfDados.FieldByName("sgUF").AsString
        End Get
        Set(ByVal vNewValue As String)
            glfDados.FieldByName("sgUF").AsString = vNewValue
        End Set
    End Property

    Public Property ID() As Integer
        Get
            Return glfDados.FieldByName("ID").AsInteger
        End Get
        Set(ByVal vNewValue As Integer)
            glfDados.FieldByName("ID").AsInteger = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' A filter is added only when its argument is greater than zero, so the defaults load every
    ''' row. For example, Inicializa(0, 1, 35) appends AND cdPais = 1 AND cdUF = 35 and leaves ID
    ''' unfiltered.
    ''' </summary>
    Public Function Inicializa(Optional ByVal parID As Integer = 0,
                               Optional ByVal parcdPais As Short = 0,
                               Optional ByVal parcdUF As Short = 0) As Boolean
        Dim strSQL As String = ""

        Try
            Inicializa = False

            '--- inicializacao do SQL
            strSQL = vbNullString

            strSQL = strSQL & "SELECT cdPais"
            strSQL = strSQL & "     , cdUF"
            strSQL = strSQL & "     , nmUF"
            strSQL = strSQL & "     , sgUF"
            strSQL = strSQL & "     , ID"
            strSQL = strSQL & "  FROM UNIDADEFEDERACAO"
            ' The always-true condition lets each optional filter be appended with AND, whichever
            ' filters are present.
            strSQL = strSQL & "  WHERE 1=1"
            If parID > 0 Then
                strSQL = strSQL & " AND ID = " & parID
            End If
            If parcdPais > 0 Then
                strSQL = strSQL & " AND cdPais = " & parcdPais
            End If
            If parcdUF > 0 Then
                strSQL = strSQL & " AND cdUF = " & parcdUF
            End If

            If glfDados.LoadFromSQL(strSQL, glbDataBaseODBC, 0, False) = False Then
                Exit Function
            End If

            ' A failed load exits with False. A successful load returns True only when at least
            ' one row came back, so an empty result also gives False.
            Inicializa = (glfDados.Count > 0)

        Catch ex As Exception
            ' Exceptions are rethrown through Err.Raise with the method name as the source, so
            ' callers get an error and not just a False result.
            Err.Raise(Err.Number, "Inicializa", Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function


    Public Function Grava(ByVal parMenu As Object) As Boolean
        Dim rs As DAORecordset = Nothing
        Dim strSQL As String = ""
        Dim bInc As Boolean

        Try
            Grava = False

            ' When the cursor is past the last row there is no current row to save, so nothing is
            ' written and False is returned.
            If EOF Then Exit Function

            '--- verifica se é uma inclusão ou uma atualização
            strSQL = vbNullString
            ' The existence check is keyed on ID alone. An empty result means the ID is new and
            ' the row is inserted; otherwise the row is updated.
            strSQL = strSQL & "SELECT TOP 1 1"
            strSQL = strSQL & "  FROM UNIDADEFEDERACAO"
            strSQL = strSQL & " WHERE ID = " & ID
            If supConsultaSQL(strSQL, 0, glbDataBaseODBC, rs) = False Then Exit Function

            bInc = rs.EOF 'Se o registro não existe, é uma inclusão
            rs.Close()

            '---  inicializacao do SQL
            strSQL = vbNullString

            If bInc Then
                '--- inclusão
                strSQL = strSQL & "INSERT INTO UNIDADEFEDERACAO"
                strSQL = strSQL & "       ("
                strSQL = strSQL & "       cdPais" '01
                strSQL = strSQL & "     , cdUF" '02
                strSQL = strSQL & "     , nmUF" '03
                strSQL = strSQL & "     , sgUF" '04
                strSQL = strSQL & "     , ID" '95
                strSQL = strSQL & "       ) VALUES ("
                ' Each value goes through fugAjustaCampoSQL with its field type, integer or text,
                ' before it is concatenated into the statement.
                strSQL = strSQL & "       " & fugAjustaCampoSQL(CStr(VB6SpecialMethods.ByVal6(cdPais)), enuTipoCampoSQL_Inteiro, False) '01
                strSQL = strSQL & "     , " & fugAjustaCampoSQL(CStr(VB6SpecialMethods.ByVal6(cdUF)), enuTipoCampoSQL_Inteiro, False) '02
                strSQL = strSQL & "     , " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(nmUF), enuTipoCampoSQL_Texto, False) '03
                strSQL = strSQL & "     , " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(sgUF), enuTipoCampoSQL_Texto, False) '04
                strSQL = strSQL & "     , " & fugAjustaCampoSQL(CStr(VB6SpecialMethods.ByVal6(ID)), enuTipoCampoSQL_Inteiro, False) '95
                strSQL = strSQL & "       )"
            Else
                '--- atualização
                strSQL = strSQL & "UPDATE UNIDADEFEDERACAO"
                strSQL = strSQL & "   SET cdPais = " & fugAjustaCampoSQL(CStr(VB6SpecialMethods.ByVal6(cdPais)), enuTipoCampoSQL_Inteiro, False) '01
                strSQL = strSQL & "     , cdUF = " & fugAjustaCampoSQL(CStr(VB6SpecialMethods.ByVal6(cdUF)), enuTipoCampoSQL_Inteiro, False) '02
                strSQL = strSQL & "     , nmUF = " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(nmUF), enuTipoCampoSQL_Texto, False) '03
                strSQL = strSQL & "     , sgUF = " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(sgUF), enuTipoCampoSQL_Texto, False) '04
                ' ID is set to the same value used in the WHERE clause, so the key itself does not
                ' change.
                strSQL = strSQL & "     , ID = " & fugAjustaCampoSQL(CStr(VB6SpecialMethods.ByVal6(ID)), enuTipoCampoSQL_Inteiro, False) '95
                strSQL = strSQL & " WHERE ID = " & ID
            End If

            ' Grava returns False if either step fails. A logging failure is reported only after
            ' the statement has already been executed.
            If supExecutaSQL(strSQL, 0, Nothing) = False Then Exit Function
            If supLogAtualizacao(parMenu, If(bInc, "Inc", "Alt") & " UNIDADEFEDERACAO - ID = " & ID) = False Then Exit Function

            Grava = True

        Catch ex As Exception
            Err.Raise(Err.Number, "Grava", Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function

    Public Function GravaTodos(ByVal parMenu As Object) As Boolean

        Try
            GravaTodos = False

            ' Starts at the first row and advances only after a successful Grava. On the first
            ' failure it returns False, with the cursor on that row and the earlier rows already
            ' written.
            MoveFirst()
            Do
                If EOF Then Exit Do

                If Not Grava(parMenu) Then
                    Exit Function
                End If
                MoveNext()
            Loop

            GravaTodos = True

        Catch ex As Exception
            Err.Raise(Err.Number, "GravaTodos", Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function

    Public Function Exclui(ByVal parMenu As Object) As Boolean
        Dim strSQL As String

        Try
            Exclui = False

            If EOF Then Exit Function 'Não há nada a excluir

            '--- inicializacao do SQL
            strSQL = vbNullString
            strSQL = strSQL & "DELETE UNIDADEFEDERACAO"
            strSQL = strSQL & " WHERE ID = " & ID

            ' The in-memory row is removed only after the DELETE has executed, so a failed
            ' statement leaves the container unchanged.
            If supExecutaSQL(strSQL, 0, Nothing) = False Then
                Exit Function
            End If

            'elimina da memória
            glfDados.Delete()

            If supLogAtualizacao(parMenu, "Exc UNIDADEFEDERACAO - ID = " & ID) = False Then Exit Function

            Exclui = True

        Catch ex As Exception
            Err.Raise(Err.Number, "Exclui", Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function

    Public Function ExcluiTodos(ByVal parMenu As Object) As Boolean

        Try
            ExcluiTodos = False

            ' The loop never moves the cursor itself. Each pass acts on whatever row the container
            ' positions after Exclui's Delete, and the loop stops when EOF is true or an Exclui
            ' fails.
            MoveLast()
            Do
                If EOF Then Exit Do

                If Not Exclui(parMenu) Then
                    Exit Function
                End If
            Loop

            ExcluiTodos = True

        Catch ex As Exception
            Err.Raise(Err.Number, "ExcluiTodos", Err.Description, Err.HelpFile, Err.HelpContext)
        End Try
    End Function

End Class
