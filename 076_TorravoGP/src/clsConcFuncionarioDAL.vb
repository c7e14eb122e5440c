' Reads, saves and deletes rows of CONC_ConcursoFuncionario by building SQL text through string
' concatenation and running it against glbDatabaseEmpresaODBC. Each data method records a failure
' as "number - message" in glfErro, so callers check TemErro or ObtemErro after a call rather than
' relying only on the return value. Grava walks every record of a container. It inserts records
' whose ID is 0, updates the rest, and writes one log entry for each saved row.
Imports SULibrary
Friend Class clsConcFuncionarioDAL

    ''' <summary>
    ''' Holds the last error text, where an empty string means no error. Obtem and ExcluiPorID clear
    ''' it when they start.
    ''' </summary>
    Private glfErro As String = ""

    Public Function TemErro() As Boolean

        If Me.glfErro <> "" Then '--> Se tem erro registrado, então...
            TemErro = True
        Else '--> Senão...
            TemErro = False '--> Não ocorreu erro.
        End If

    End Function

    Public Function ObtemErro() As String
        ObtemErro = Me.glfErro
    End Function

    ''' <summary>
    ''' Loads the rows for one registration and contract pair. For example, parMatricula 1234 and
    ''' parContrato 2 give "Select * From CONC_ConcursoFuncionario Where cdMatricula = 1234 and
    ''' sqContrato = 2". When the load fails, only glfErro is set.
    ''' </summary>
    Public Function Obtem(parMatricula As Double, parContrato As Int16) As SULibrary.clsContainer
        Dim objContainer As New SULibrary.clsContainer
        Dim strSQL As String = "Select * From CONC_ConcursoFuncionario"

        glfErro = ""

        strSQL = strSQL & " Where cdMatricula = " & parMatricula
        strSQL = strSQL & " and sqContrato = " & parContrato

        If objContainer.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False) = False Then
            ' Err.Number and ErrorToString read the error state left by the failing load.
            glfErro = Err.Number & " - " & ErrorToString
        Else
            Obtem = objContainer
        End If

    End Function

    Public Function Grava(parObj As SULibrary.clsContainer, parMenu As String) As Boolean
        Dim strSQL As String = ""
        Dim lcMsgLog As String = ""

        ' Rewinds the container so every record is processed, wherever the caller left the cursor.
        parObj.MoveFirst()

        Do While parObj.EOF = False

            ' An ID of 0 marks a new row and produces an INSERT. Any other value produces an
            ' UPDATE of the row with that ID.
            If parObj.FieldByName("ID").AsDouble = 0 Then
                lcMsgLog = "INC "
                strSQL = "Insert Into CONC_CONCURSOFUNCIONARIO "
                strSQL = strSQL & "(cdTipoConcurso"
                strSQL = strSQL & ",cdNroAno"
                strSQL = strSQL & ",cdCargo"
                strSQL = strSQL & ",cdInscricao"
                strSQL = strSQL & ",cdMatricula"
                strSQL = strSQL & ",sqContrato"
                strSQL = strSQL & ",dtInclusao"
                strSQL = strSQL & ",ID_CARGOFUNCAO"
                strSQL = strSQL & ") Values ("

                'cdTipoConcurso
                strSQL = strSQL & parObj.FieldByName("cdTipoConcurso").AsInteger
                'cdNroAno
                strSQL = strSQL & "," & parObj.FieldByName("cdNroAno").AsDouble
                'cdCargo
                strSQL = strSQL & "," & parObj.FieldByName("cdCargo").AsInteger
                'cdInscricao
                strSQL = strSQL & "," & parObj.FieldByName("cdInscricao").AsDouble
                'cdMatricula
                strSQL = strSQL & "," & parObj.FieldByName("cdMatricula").AsDouble
                'sqContrato
                strSQL = strSQL & "," & parObj.FieldByName("sqContrato").AsInteger

                'dtInclusao
                If parObj.FieldByName("dtInclusao").AsString <> "" Then
                    ' The date is written between # signs in month/day/year order. An empty
                    ' dtInclusao is stored as null.
                    strSQL = strSQL & ",#" & VBLibrary.VB6Methods.Format6(parObj.FieldByName("dtInclusao").AsString, "mm/dd/yyyy", 0, 0) & "#"
                Else
                    strSQL = strSQL & ", null"
                End If

                'ID_CARGOFUNCAO
                If parObj.FieldByName("ID_CARGOFUNCAO").AsDouble > 0 Then
                    strSQL = strSQL & "," & parObj.FieldByName("ID_CARGOFUNCAO").AsDouble
                Else
                    strSQL = strSQL & ", null"
                End If

                strSQL = strSQL & ")"
            Else
                lcMsgLog = "ALT "
                strSQL = "Update CONC_CONCURSOFUNCIONARIO "

                strSQL = strSQL & " Set cdTipoConcurso = " & parObj.FieldByName("cdTipoConcurso").AsInteger
                strSQL = strSQL & ",cdNroAno = " & parObj.FieldByName("cdNroAno").AsDouble
                strSQL = strSQL & ",cdCargo = " & parObj.FieldByName("cdCargo").AsInteger
                strSQL = strSQL & ",cdInscricao = " & parObj.FieldByName("cdInscricao").AsDouble
                strSQL = strSQL & ",cdMatricula = " & parObj.FieldByName("cdMatricula").AsDouble
                strSQL = strSQL & ",sqContrato = " & parObj.FieldByName("sqContrato").AsInteger

                'dtInclusao
                If parObj.FieldByName("dtInclusao").AsString <> "" Then
                    strSQL = strSQL & ",dtInclusao = #" & VBLibrary.VB6Methods.Format6(parObj.FieldByName("dtInclusao").AsString, "mm/dd/yyyy", 0, 0) & "#"
                Else
                    strSQL = strSQL & ",dtInclusao = Null"
                End If

                'ID_CARGOFUNCAO
                If parObj.FieldByName("ID_CARGOFUNCAO").AsDouble > 0 Then
                    strSQL = strSQL & ", ID_CARGOFUNCAO = " & parObj.FieldByName("ID_CARGOFUNCAO").AsDouble
                Else
                    strSQL = strSQL & ", ID_CARGOFUNCAO = Null"
                End If

                ' Limits the update to the single row whose ID is in the current record.
                strSQL = strSQL & " Where ID = " & parObj.FieldByName("ID").AsDouble

            End If

            'gravar...
            If supExecutaSQL(strSQL, 0, glbDatabaseEmpresaODBC) = False Then
                glfErro = Err.Number & " - " & ErrorToString
                Grava = False
                Exit Function
            End If

            ' Adds the key fields of the saved row to the "INC " or "ALT " prefix, giving one log
            ' line per record.
            lcMsgLog = lcMsgLog & " Concurso Funcionario: " & parObj.FieldByName("cdMatricula").AsDouble _
                       & "/" & parObj.FieldByName("cdMatricula").AsDouble _
                       & " Tipo: " & parObj.FieldByName("cdTipoConcurso").AsInteger _
                       & " NroAno: " & parObj.FieldByName("cdNroAno").AsDouble _
                       & " Cargo: " & parObj.FieldByName("cdCargo").AsInteger

            ' The parentheses make parMenu an expression that is passed by value, so the callee
            ' cannot change this variable.
            supLogAtualizacao((parMenu), lcMsgLog)

            parObj.MoveNext()

        Loop


        ' True is reached only after every record has been written and logged. An empty container
        ' returns True without running any SQL.
        Grava = True

    End Function

    Public Function ExcluiPorID(parID As Double, parMenu As String) As Boolean

        Dim lcRetorno As Boolean = False

        glfErro = ""

        'exclui tabela RELACIONAMENTO...
        If parID > 0 AndAlso supExecutaSQL("DELETE CONC_CONCURSOFUNCIONARIO " _
                         & " Where ID = " & parID, 0, glbDatabaseEmpresaODBC) = False Then
            glfErro = Err.Number & " - " & ErrorToString
        Else
            lcRetorno = True
        End If

        Return lcRetorno

    End Function

End Class
