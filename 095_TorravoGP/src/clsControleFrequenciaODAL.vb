' Reads, saves and deletes the occurrence rows of one registration and contract in
' CONTROLE_FREQUENCIA_OCORRENCIA, and writes an audit line through supLogAtualizacao for each row
' it inserts, changes or deletes. Grava makes the database match a container edited on screen. It
' first deletes stored rows whose ID is no longer in the container, then inserts or updates the
' rest, using Obtem to fetch the stored rows and AlterouRegistro to skip rows that have not
' changed. Each public method clears glfErro on entry, and callers read it through TemErro and
' ObtemErro.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary.VB6Methods

Friend Class clsControleFrequenciaODAL

    ''' <summary>
    ''' Holds the Err number and message from the last failure; TemErro reports True whenever it
    ''' holds any text.
    ''' </summary>
    Private glfErro As String = ""
    Function TemErro() As Boolean

        If glfErro <> "" Then
            TemErro = True
        Else
            TemErro = False
        End If
    End Function
    Function ObtemErro() As String
        ObtemErro = glfErro
    End Function
    ''' <summary>
    ''' Returns the occurrences of the registration and contract, ordered by DT_INCLUSAO. If the
    ''' load fails, the function exits before assigning, so it returns Nothing with glfErro set;
    ''' callers must check TemErro before using the result.
    ''' </summary>
    Function Obtem(parCdMatricula As Double, parSqContrato As Int16) As SULibrary.clsContainer
        Dim lcContainer As New SULibrary.clsContainer
        Dim lcSQL As String

        lcSQL = "SELECT * FROM CONTROLE_FREQUENCIA_OCORRENCIA "

        glfErro = ""

        lcSQL &= " WHERE CD_MATRICULA = " & parCdMatricula
        lcSQL &= " AND SQ_CONTRATO = " & CStr(parSqContrato)
        lcSQL &= " ORDER BY DT_INCLUSAO"

        If Not lcContainer.LoadFromSQL(lcSQL, glbDatabaseEmpresaODBC) Then
            glfErro = CStr(Err.Number) & " - " & ErrorToString()
            Exit Function
        End If

        Obtem = lcContainer
    End Function

    ''' <summary>
    ''' Saves parObj as the full set of occurrences for its registration and contract, inside one
    ''' transaction, and returns True after the commit. The registration and contract are read from
    ''' parObj's current row, so all its rows are expected to share them. Rows with ID_TIPO 0 are
    ''' never written, and because their IDs stay in parObj they are not deleted either.
    ''' </summary>
    Function Grava(parObj As SULibrary.clsContainer, parMenu As String) As Boolean

        Dim lcRs As VBLibrary.DAORecordset
        Dim lcRsDB As New SULibrary.clsContainer
        Dim lcSQL As String = ""
        Dim lcLog As String = ""

        glfErro = ""

        supBeginTrans()

        'Testar primeiro para ver se há alguma parcelas no banco, mas que não está mais na tela, e então, gravar no log
        lcRsDB = Obtem(parObj.FieldByName("CD_MATRICULA").AsCurrency, parObj.FieldByName("SQ_CONTRATO").AsInteger)
        ' First pass: for each stored row, parObj is scanned linearly for the same ID. A stored
        ' row that is absent from parObj was removed on screen and is deleted here. With n stored
        ' rows and m screen rows, this takes up to n×m comparisons.
        lcRsDB.MoveFirst()
        While Not lcRsDB.EOF
            parObj.MoveFirst()
            Dim acheiRegistro As Boolean = False
            While Not parObj.EOF
                If parObj.FieldByName("ID").AsCurrency = lcRsDB.FieldByName("ID").AsCurrency Then
                    acheiRegistro = True
                    Exit While
                End If

                parObj.MoveNext()
            End While

            If Not acheiRegistro Then
                lcSQL = "DELETE FROM CONTROLE_FREQUENCIA_OCORRENCIA Where ID = " & lcRsDB.FieldByName("ID").AsCurrency

                If Not supExecutaSQL(lcSQL, 0, glbDatabaseEmpresaODBC) Then
                    glfErro = CStr(Err.Number) & " " & ErrorToString()
                    Return False
                End If

                ' The log text comes from lcRsDB because the deleted row no longer exists in
                ' parObj.
                lcLog = "EXC Controle Frequência Ocorrência" &
                               " - Matricula: " & lcRsDB.FieldByName("CD_MATRICULA").AsDouble &
                               " Contrato: " & lcRsDB.FieldByName("SQ_CONTRATO").AsInteger &
                               " Tipo:" & lcRsDB.FieldByName("ID_TIPO").AsInteger &
                               " Contracheque:" & lcRsDB.FieldByName("IN_CONTRA_CHEQUE").AsInteger &
                               " Início:" & lcRsDB.FieldByName("DT_INICIO").AsString &
                               " Fim:" & lcRsDB.FieldByName("DT_FIM").AsString & " Competência:" & lcRsDB.FieldByName("DT_COMPETENCIA").AsString

                supLogAtualizacao(parMenu, lcLog)
            End If

            lcRsDB.MoveNext()
        End While

        'Agora, atualizar tudo o que está na tela
        parObj.MoveFirst()
        While Not parObj.EOF
            If parObj.FieldByName("ID_TIPO").AsInteger <> 0 Then
                ' Looks the row up by ID to choose between INSERT, when no stored row has that ID,
                ' and UPDATE, when one does.
                lcSQL = "SELECT * FROM CONTROLE_FREQUENCIA_OCORRENCIA Where ID = " & parObj.FieldByName("ID").AsCurrency

                If Not supConsultaSQL(lcSQL, 0, glbDatabaseEmpresaODBC, lcRs) Then
                    glfErro = CStr(Err.Number) & " " & ErrorToString()
                    Return False
                End If

                If lcRs.EOF Then
                    lcSQL = "INSERT INTO CONTROLE_FREQUENCIA_OCORRENCIA"
                    lcSQL &= "(CD_MATRICULA"
                    lcSQL &= ",SQ_CONTRATO"
                    lcSQL &= ",ID_TIPO"
                    lcSQL &= ",DT_INCLUSAO"
                    lcSQL &= ",DS_OBSERVACAO"
                    lcSQL &= ",DT_INICIO"
                    lcSQL &= ",DT_FIM"
                    lcSQL &= ",IN_CONTRA_CHEQUE"
                    lcSQL &= ",DT_COMPETENCIA"
                    lcSQL &= ",DT_GRAVACAO"
                    lcSQL &= ",CD_USUARIO"
                    lcSQL &= ",NM_USUARIO"

                    lcSQL &= ") VALUES ("
                    lcSQL &= parObj.FieldByName("CD_MATRICULA").AsDouble
                    lcSQL &= "," & parObj.FieldByName("SQ_CONTRATO").AsInteger
                    lcSQL &= "," & parObj.FieldByName("ID_TIPO").AsInteger
                    ' On insert, DT_INCLUSAO and DT_GRAVACAO both get the current time. On update
                    ' only DT_GRAVACAO is refreshed, so DT_INCLUSAO keeps the creation time that
                    ' Obtem orders by.
                    lcSQL &= ",#" & Format6(Now(), "mm/dd/yyyy HH:MM:SS") & "#"

                    lcSQL &= ",""" & supDuplicaAspas(parObj.FieldByName("DS_OBSERVACAO").AsString) & """"
                    ' A start or end date that IsDate6 rejects, such as an empty field, is stored
                    ' as NULL instead of a date literal.
                    If Not IsDate6(parObj.FieldByName("DT_INICIO").AsString) Then
                        lcSQL &= ",NULL"
                    Else
                        lcSQL &= ",#" & Format6(parObj.FieldByName("DT_INICIO").AsString, "mm/dd/yyyy") & "#"
                    End If
                    If Not IsDate6(parObj.FieldByName("DT_FIM").AsString) Then
                        lcSQL &= ",NULL"
                    Else
                        lcSQL &= ",#" & Format6(parObj.FieldByName("DT_FIM").AsString, "mm/dd/yyyy") & "#"
                    End If
                    lcSQL &= "," & parObj.FieldByName("IN_CONTRA_CHEQUE").AsInteger
                    ' DT_COMPETENCIA is taken from glbDtRef rather than from the row, and the
                    ' UPDATE below leaves it unchanged.
                    lcSQL &= ",#" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
                    lcSQL &= ",#" & Format6(Now(), "mm/dd/yyyy HH:MM:SS") & "#"

                    lcSQL &= "," & glbCdUsuario
                    lcSQL &= ",""" & supDuplicaAspas(glbnmCompletoUsuario) & """"

                    lcSQL &= ")"

                    lcLog = "INC Controle Frequência Ocorrência" &
                                " - Matricula: " & parObj.FieldByName("CD_MATRICULA").AsDouble &
                                " Contrato: " & parObj.FieldByName("SQ_CONTRATO").AsInteger &
                                " Tipo:" & parObj.FieldByName("ID_TIPO").AsInteger &
                                " Contracheque:" & parObj.FieldByName("IN_CONTRA_CHEQUE").AsInteger &
                                " Início:" & parObj.FieldByName("DT_INICIO").AsString &
                                " Fim:" & parObj.FieldByName("DT_FIM").AsString & " Competência:" & parObj.FieldByName("DT_COMPETENCIA").AsString
                Else
                    ' Clearing lcSQL matters here: otherwise an unchanged row would re-run the
                    ' statement left over from the previous iteration. With lcSQL empty, nothing
                    ' is executed or logged for that row.
                    lcSQL = ""
                    If (AlterouRegistro(parObj, lcRsDB)) Then
                        ' The UPDATE rewrites the editable columns and the user stamp, but leaves
                        ' CD_MATRICULA, SQ_CONTRATO and DT_INCLUSAO unchanged.
                        lcSQL = "UPDATE CONTROLE_FREQUENCIA_OCORRENCIA SET "
                        lcSQL &= " ID_TIPO = " & parObj.FieldByName("ID_TIPO").AsInteger
                        lcSQL &= ", DS_OBSERVACAO = """ & supDuplicaAspas(parObj.FieldByName("DS_OBSERVACAO").AsString) & """"
                        If Not IsDate6(parObj.FieldByName("DT_INICIO").AsString) Then
                            lcSQL &= ", DT_INICIO = NULL"
                        Else
                            lcSQL &= ", DT_INICIO = #" & Format6(parObj.FieldByName("DT_INICIO").AsString, "mm/dd/yyyy") & "#"
                        End If
                        If Not IsDate6(parObj.FieldByName("DT_FIM").AsString) Then
                            lcSQL &= ", DT_FIM = NULL"
                        Else
                            lcSQL &= ", DT_FIM = #" & Format6(parObj.FieldByName("DT_FIM").AsString, "mm/dd/yyyy") & "#"
                        End If
                        lcSQL &= ", IN_CONTRA_CHEQUE = " & parObj.FieldByName("IN_CONTRA_CHEQUE").AsInteger
                        lcSQL &= ", DT_GRAVACAO = #" & Format6(Now(), "mm/dd/yyyy HH:MM:SS") & "#"
                        lcSQL &= ", CD_USUARIO = " & glbCdUsuario
                        lcSQL &= ", NM_USUARIO = """ & supDuplicaAspas(glbnmCompletoUsuario) & """"
                        lcSQL &= " WHERE "
                        lcSQL &= "ID = " & parObj.FieldByName("ID").AsCurrency
                        lcLog = "ALT Controle Frequência Ocorrência" &
                                " - Matricula: " & parObj.FieldByName("CD_MATRICULA").AsDouble &
                                " Contrato: " & parObj.FieldByName("SQ_CONTRATO").AsInteger &
                                " Tipo:" & parObj.FieldByName("ID_TIPO").AsInteger &
                                " Contracheque:" & parObj.FieldByName("IN_CONTRA_CHEQUE").AsInteger &
                                " Início:" & parObj.FieldByName("DT_INICIO").AsString &
                                " Fim:" & parObj.FieldByName("DT_FIM").AsString & " Competência:" & parObj.FieldByName("DT_COMPETENCIA").AsString
                    End If
                End If

                If lcSQL <> "" Then
                    If Not supExecutaSQL(lcSQL, 0, glbDatabaseEmpresaODBC) Then
                        glfErro = CStr(Err.Number) & " - " & ErrorToString()
                        ' If an insert or update fails, the transaction opened at the start is
                        ' rolled back before returning False.
                        supRollback()
                        Return False
                    End If

                    supLogAtualizacao(parMenu, lcLog)

                End If

                lcRs.Close()

            End If
            parObj.MoveNext()
        End While

        supCommitTrans()

        Return True

    End Function

    ''' <summary>
    ''' Reports whether parObj's current row differs from its stored version. It moves parDB to the
    ''' row with the same ID and compares the columns by position, each converted to a string, so
    ''' both containers must have the same column order. For example, a stored DS_OBSERVACAO of "A"
    ''' against "B" on screen returns True. If no stored row has that ID, it returns False. parObj's
    ''' position is not moved, so Grava's loop over it is unaffected.
    ''' </summary>
    Private Function AlterouRegistro(parObj As SULibrary.clsContainer, parDB As SULibrary.clsContainer) As Boolean

        AlterouRegistro = False

        parDB.MoveFirst()

        While Not parDB.EOF

            If parDB.FieldByName("ID").AsCurrency = parObj.FieldByName("ID").AsCurrency Then
                Dim lcFieldsCount As Int16
                Dim lcCounter As Int16

                lcFieldsCount = parDB.FieldCount

                For lcCounter = 1 To lcFieldsCount
                    If CStr(parDB.Field(lcCounter).Value) <> CStr(parObj.Field(lcCounter).Value) Then
                        AlterouRegistro = True
                        ' GoTo Saida leaves both loops at the first difference, so the remaining
                        ' columns are not compared.
                        GoTo Saida
                    End If
                Next

                Exit While
            End If

            parDB.MoveNext()

        End While

Saida:

    End Function

    ''' <summary>
    ''' Deletes all occurrences of the registration and contract in one statement, with no
    ''' transaction opened here, and writes a single log line for the whole deletion. If the DELETE
    ''' fails, it returns False with glfErro set and logs nothing.
    ''' </summary>
    Function ExcluiTodasOcorrencias(parCdMatricula As Double, parSqContrato As Int16, parMenu As String) As Boolean

        Dim lcSQL As String
        Dim lcLog As String = ""

        ExcluiTodasOcorrencias = False

        glfErro = ""

        lcSQL = "DELETE FROM CONTROLE_FREQUENCIA_OCORRENCIA "

        lcSQL &= " WHERE CD_MATRICULA = " & parCdMatricula
        lcSQL &= " AND SQ_CONTRATO = " & CStr(parSqContrato)

        If Not supExecutaSQL(lcSQL, 0, glbDatabaseEmpresaODBC) Then
            glfErro = CStr(Err.Number) & " - " & ErrorToString()
            Exit Function
        End If

        lcLog = "EXC Controle Frequência Ocorrência " &
                        "(Excluiu todas as ocorrências)" &
                        " - Matricula: " & parCdMatricula

        lcLog &= " Contrato: " & CStr(parSqContrato)

        supLogAtualizacao(parMenu, lcLog)

        ExcluiTodasOcorrencias = True

    End Function
End Class
