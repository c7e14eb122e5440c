' Loads, inserts, updates and deletes one row of the Funcao table, keyed by the pair cdFuncao and
' idPortaria42, held in private fields exposed as properties. A caller sets the key properties and
' calls PegaRegistro_Funcao to fill the other fields and ExisteRegistro, then changes properties
' and calls Atualiza_Funcao or InsereRegistro_Funcao; ApagaRegistro_Funcao first refuses when a
' Despesa row uses the code. Each write is a SQL string run through supCreateRecordset, followed
' by a funIncluiLog entry and, when glbUtilizaLogCompleto is set, a funIncluiLogCompleto entry. A
' failed check or failed log shows a message, calls sugRollback and supSubLiberaGravacao if
' glbInTransacao is set, and returns False. When full logging is on, Atualiza_Funcao reads the old
' values from the copy that PegaRegistro_Funcao stores, so the load must come before the update.
Option Explicit On

Imports SULibrary
Imports VisualBasic6_Support
Imports VBLibrary.VBRUN.MousePointerConstants
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Public Class objFuncao
    ''' <summary>
    ''' Holds Err.Number, copied in each TrataErro handler before On Error Resume Next runs, because
    ''' that statement clears Err and the translated message would otherwise lose the original
    ''' error.
    ''' </summary>
    Private c_var_Erro
    ''' <summary>
    ''' Copy of the row as loaded, built by PegaRegistro_Funcao only when full logging is on;
    ''' Atualiza_Funcao compares the current fields against it to log old and new values.
    ''' </summary>
    Private log_clsFuncao As objFuncao
    ''' <summary>
    ''' Set by Atualiza_Funcao when at least one compared field differs from the loaded copy; the
    ''' full log entry is written only when it is True.
    ''' </summary>
    Private locAlterou As Boolean
    ''' <summary>
    ''' Shared buffer for whichever SQL statement the current method is building.
    ''' </summary>
    Private locSQL As String = ""
    ''' <summary>
    ''' True after a load that found the row; delete, insert and update all set it back to False.
    ''' </summary>
    Private c_bol_ExisteRegistro As Boolean
    ''' <summary>
    ''' Zero means unset: every database method rejects a zero cdFuncao or idPortaria42 before
    ''' touching the database.
    ''' </summary>
    Private c_int_cdFuncao As Short
    Private c_int_idPortaria42 As Short
    Private c_str_dsFuncao As String = ""
    Private c_int_dtAnoCriacao As Short
    Private c_int_dtMesCriacao As Short

    ''' <summary>
    ''' Returns True only when the delete and its logs succeed; every early Exit Function leaves the
    ''' default False.
    ''' </summary>
    Public Function ApagaRegistro_Funcao() As Boolean
        On Error GoTo TrataErro

        ' A zero key cannot identify a row, so the method stops here with no SQL sent.
        If c_int_cdFuncao = 0 Then
            Screen6.MousePointer = vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If

            Call supSMsgBox("O campo cdFuncao é obrigatório (ApagaRegistro_Funcao)!", vbCritical + vbOKOnly)
            Exit Function
        End If

        If c_int_idPortaria42 = 0 Then
            Screen6.MousePointer = vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If

            Call supSMsgBox("O campo idPortaria42 é obrigatório (ApagaRegistro_Funcao)!", vbCritical + vbOKOnly)
            Exit Function
        End If

        '-- Verificar se não existe Despesa associado

        locSQL = "SELECT cdFuncao FROM Despesa WHERE "
        ' The Despesa check reads glbDatabaseMvto, not the database that holds Funcao, and matches
        ' cdFuncao alone. A Despesa row with this code therefore blocks the delete whatever its
        ' idPortaria42.
        locSQL = locSQL & " cdFuncao = " & CStr(c_int_cdFuncao)

        If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.rsAbreTabela, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Call supSubLiberaGravacao()
            Exit Function
        End If

        ' Any returned row blocks deletion; the transaction is rolled back, not just this step.
        If Not glbSnapShot.EOF Then
            Call sugRollback()
            Call supSubLiberaGravacao()
            Call supSMsgBox("Existe Despesa cadastrada para esta Função, não poderá ser excluída!", vbInformation + vbOKOnly)

            Exit Function
        End If

        ' The check recordset is closed only after it has found no dependent row.
        Call glbSnapShot.Close()

        '------------------------------------------------------------------------------------------

        locSQL = "DELETE FROM Funcao"
        locSQL = locSQL & " WHERE "
        locSQL = locSQL & " cdFuncao = " & CStr(c_int_cdFuncao) & " AND "
        ' Both key parts go in the WHERE clause, so only the single row for this pair is removed.
        locSQL = locSQL & " idPortaria42 = " & CStr(c_int_idPortaria42) & "  "

        If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.rsExecutaSQL, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Call supSubLiberaGravacao()
            Exit Function
        End If


        glbServico = "Exclusão Funcao: "
        glbServico = glbServico & " idPortaria42: " & CStr(c_int_idPortaria42)
        glbServico = glbServico & " cdFuncao: " & CStr(c_int_cdFuncao)
        ' Writes the short audit entry with the active form's caption; if it fails, the already
        ' executed DELETE is rolled back with the rest of the transaction.
        If Not funIncluiLog(glbDtMovimento, fugMdiPrincipal.ActiveForm.Caption, glbServico, "A") Then
            Call sugRollback()
            Call supSubLiberaGravacao()
            Exit Function
        End If

        '-- Inclusão Log Completo
        If glbUtilizaLogCompleto Then
            ' Records every field as the object currently holds it, in quotes. These are the
            ' values the caller loaded or set, not values read back from the database.
            glbServico = "Exclusão Funcao: "
            glbServico = glbServico & " idPortaria42: """ & CStr(c_int_idPortaria42) & """"
            glbServico = glbServico & " cdFuncao: """ & CStr(c_int_cdFuncao) & """"
            glbServico = glbServico & " dsFuncao: """ & c_str_dsFuncao & """"
            glbServico = glbServico & " dtAnoCriacao: """ & CStr(c_int_dtAnoCriacao) & """"
            glbServico = glbServico & " dtMesCriacao: """ & CStr(c_int_dtMesCriacao) & """"
            If Not funIncluiLogCompleto(fugMdiPrincipal.ActiveForm.Caption, glbServico) Then
                Call sugRollback()
                Call supSubLiberaGravacao()
                Exit Function
            End If
        End If
        '------------------------------------------------------------------------------------------

        '-- ExisteRegistro
        Me.ExisteRegistro = False
        '------------------------------------------------------------------------------------------

        ApagaRegistro_Funcao = True

        ' The fields are cleared only after the result is set to True. The description becomes a
        ' single space, which the Trim checks in the insert and update methods reject until a new
        ' value is assigned.
        c_int_cdFuncao = 0
        c_int_idPortaria42 = 0
        c_str_dsFuncao = " "
        c_int_dtAnoCriacao = 0
        c_int_dtMesCriacao = 0

        Exit Function

' The stored key values are shown in the message; the function result stays False.
TrataErro:
        c_var_Erro = Err.Number
        On Error Resume Next

        If glbInTransacao Then
            sugRollback()
            supSubLiberaGravacao()
        End If

        Call supSMsgBox("O seguinte erro aconteceu na Function: ApagaRegistro_Funcao" & vbNewLine & vbNewLine & "Parâmetro(s) da Function:" & vbNewLine & "cdFuncao = " & CStr(c_int_cdFuncao) & vbNewLine & "idPortaria42 = " & CStr(c_int_idPortaria42) & vbNewLine & vbNewLine & supRetornaErroTraduzido(c_var_Erro, True), vbCritical + vbOKOnly)
        Exit Function
    End Function

    ''' <summary>
    ''' Writes the loaded row back using the current field values; the same key checks apply, plus a
    ''' required description.
    ''' </summary>
    Public Function Atualiza_Funcao() As Boolean
        On Error GoTo TrataErro

        If c_int_cdFuncao = 0 Then
            Screen6.MousePointer = vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If

            Call supSMsgBox("O campo cdFuncao é obrigatório (Atualiza_Funcao)!", vbCritical + vbOKOnly)
            Exit Function
        End If

        If c_int_idPortaria42 = 0 Then
            Screen6.MousePointer = vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If

            Call supSMsgBox("O campo idPortaria42 é obrigatório (Atualiza_Funcao)!", vbCritical + vbOKOnly)
            Exit Function
        End If

        ' Trim makes a description of only spaces count as missing. This includes the single space
        ' left by the resets and by a failed load.
        If Trim(c_str_dsFuncao) = "" Then
            Screen6.MousePointer = vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If

            Call supSMsgBox("O campo dsFuncao é obrigatório (Atualiza_Funcao)!", vbCritical + vbOKOnly)
            Exit Function
        End If

        locSQL = "UPDATE Funcao"
        locSQL = locSQL & " SET"
        ' The description goes through supDuplicaAspas and is wrapped in double quotes; the
        ' numeric fields are written bare. For example, cdFuncao 12, idPortaria42 3 and dsFuncao
        ' Ensino give SET dsFuncao = "Ensino", ... WHERE cdFuncao = 12 AND idPortaria42 = 3.
        locSQL = locSQL & " dsFuncao = """ & supDuplicaAspas(c_str_dsFuncao) & ""","
        locSQL = locSQL & " dtAnoCriacao = " & CStr(c_int_dtAnoCriacao) & ","
        locSQL = locSQL & " dtMesCriacao = " & CStr(c_int_dtMesCriacao)
        locSQL = locSQL & " WHERE "
        locSQL = locSQL & "cdFuncao = " & CStr(c_int_cdFuncao) & " AND "
        locSQL = locSQL & "idPortaria42 = " & CStr(c_int_idPortaria42) & "  "

        If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.rsExecutaSQL, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Call supSubLiberaGravacao()
            Exit Function
        End If

        glbServico = "Atualização Funcao: "
        glbServico = glbServico & " idPortaria42: " & CStr(c_int_idPortaria42)
        glbServico = glbServico & " cdFuncao: " & CStr(c_int_cdFuncao)
        If Not funIncluiLog(glbDtMovimento, fugMdiPrincipal.ActiveForm.Caption, glbServico, "A") Then
            Screen6.MousePointer = vbDefault
            Call sugRollback()
            Call supSubLiberaGravacao()
            Exit Function
        End If

        '-- Inclusão Log Completo
        If glbUtilizaLogCompleto Then
            ' Reset on each call so a change flagged by an earlier update cannot trigger a log
            ' now.
            locAlterou = False
            glbServico = "Atualização Funcao: "
            glbServico = glbServico & " idPortaria42: " & CStr(c_int_idPortaria42)
            glbServico = glbServico & " cdFuncao: " & CStr(c_int_cdFuncao)
            ' Relies on log_clsFuncao having been filled by PegaRegistro_Funcao while full logging
            ' was on. Only differing fields are appended: if dsFuncao was loaded as A and is now
            ' B, the text gains dsFuncao - De: "A" Para "B", and unchanged fields add nothing.
            With log_clsFuncao
                If .dsFuncao <> c_str_dsFuncao Then
                    glbServico = glbServico & " dsFuncao - De: """ & .dsFuncao & """ Para """ & c_str_dsFuncao & """"
                    locAlterou = True
                End If
                If .dtAnoCriacao <> c_int_dtAnoCriacao Then
                    glbServico = glbServico & " dtAnoCriacao - De: """ & CStr(.dtAnoCriacao) & """ Para """ & CStr(c_int_dtAnoCriacao) & """"
                    locAlterou = True
                End If
                If .dtMesCriacao <> c_int_dtMesCriacao Then
                    glbServico = glbServico & " dtMesCriacao - De: """ & CStr(.dtMesCriacao) & """ Para """ & CStr(c_int_dtMesCriacao) & """"
                    locAlterou = True
                End If
            End With
            ' When nothing differs, no full log entry is written, although the UPDATE and the
            ' short log still ran.
            If locAlterou Then
                If Not funIncluiLogCompleto(fugMdiPrincipal.ActiveForm.Caption, glbServico) Then
                    Screen6.MousePointer = vbDefault
                    Call sugRollback()
                    Call supSubLiberaGravacao()
                    Exit Function
                End If
            End If
        End If
        '------------------------------------------------------------------------------------------

        c_int_cdFuncao = 0
        ' After success the object returns to its blank state, so a second call without new values
        ' fails the key checks.
        c_int_idPortaria42 = 0
        c_str_dsFuncao = " "
        c_int_dtAnoCriacao = 0
        c_int_dtMesCriacao = 0
        ExisteRegistro = False

        Atualiza_Funcao = True
        Exit Function

' Unlike the delete handler, this message lists all five fields, since each of them was sent in
' the UPDATE.
TrataErro:
        c_var_Erro = Err.Number
        On Error Resume Next

        If glbInTransacao Then
            sugRollback()
            supSubLiberaGravacao()
        End If

        Call supSMsgBox("O seguinte erro aconteceu na Function: Atualiza_Funcao" & vbNewLine & vbNewLine & "Parâmetro(s) da Function:" & vbNewLine & "cdFuncao = " & CStr(c_int_cdFuncao) & vbNewLine & "idPortaria42 = " & CStr(c_int_idPortaria42) & vbNewLine & "dsFuncao = " & c_str_dsFuncao & vbNewLine _
                & "dtAnoCriacao = " & CStr(c_int_dtAnoCriacao) & vbNewLine & "dtMesCriacao = " & CStr(c_int_dtMesCriacao) & vbNewLine & vbNewLine & supRetornaErroTraduzido(c_var_Erro, True), vbCritical + vbOKOnly)
        Exit Function
    End Function

    ''' <summary>
    ''' The properties read and write the backing fields with no checks; validation happens only in
    ''' the database methods.
    ''' </summary>
    Public Property cdFuncao() As Short
        Get
            cdFuncao = c_int_cdFuncao
        End Get
        Set(ByVal Value As Short)
            c_int_cdFuncao = Value
        End Set
    End Property

    Public Property dsFuncao() As String
        Get
            dsFuncao = c_str_dsFuncao
        End Get
        Set(ByVal Value As String)
            c_str_dsFuncao = Value
        End Set
    End Property

    Public Property dtAnoCriacao() As Short
        Get
            dtAnoCriacao = c_int_dtAnoCriacao
        End Get
        Set(ByVal Value As Short)
            c_int_dtAnoCriacao = Value
        End Set
    End Property

    Public Property dtMesCriacao() As Short
        Get
            dtMesCriacao = c_int_dtMesCriacao
        End Get
        Set(ByVal Value As Short)
            c_int_dtMesCriacao = Value
        End Set
    End Property

    ''' <summary>
    ''' Set by the database methods, and also writable by callers, who can use it to choose between
    ''' insert and update.
    ''' </summary>
    Public Property ExisteRegistro() As Boolean
        Get
            ExisteRegistro = c_bol_ExisteRegistro
        End Get
        Set(ByVal Value As Boolean)
            c_bol_ExisteRegistro = Value
        End Set
    End Property

    Public Property idPortaria42() As Short
        Get
            idPortaria42 = c_int_idPortaria42
        End Get
        Set(ByVal Value As Short)
            c_int_idPortaria42 = Value
        End Set
    End Property

    ''' <summary>
    ''' Inserts a new row from the current fields with the same three checks as the update. It does
    ''' not look for an existing row with the same key pair first.
    ''' </summary>
    Public Function InsereRegistro_Funcao() As Boolean
        On Error GoTo TrataErro

        If c_int_cdFuncao = 0 Then
            Screen6.MousePointer = vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If

            Call supSMsgBox("O campo cdFuncao é obrigatório (InsereRegistro_Funcao)!", vbCritical + vbOKOnly)
            Exit Function
        End If

        If c_int_idPortaria42 = 0 Then
            Screen6.MousePointer = vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If

            Call supSMsgBox("O campo idPortaria42 é obrigatório (InsereRegistro_Funcao)!", vbCritical + vbOKOnly)
            Exit Function
        End If

        If Trim(c_str_dsFuncao) = "" Then
            Screen6.MousePointer = vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If

            Call supSMsgBox("O campo dsFuncao é obrigatório (InsereRegistro_Funcao)!", vbCritical + vbOKOnly)
            Exit Function
        End If

        locSQL = "INSERT INTO Funcao ("
        locSQL = locSQL & " cdFuncao , "
        locSQL = locSQL & " idPortaria42 , "
        locSQL = locSQL & " dsFuncao , "
        locSQL = locSQL & " dtAnoCriacao , "
        locSQL = locSQL & " dtMesCriacao "
        locSQL = locSQL & ") VALUES ("
        locSQL = locSQL & CStr(c_int_cdFuncao) & " , "
        locSQL = locSQL & CStr(c_int_idPortaria42) & " , "
        ' The description is the only quoted value; the other four columns are written as plain
        ' numbers in the same order as the column list.
        locSQL = locSQL & """" & supDuplicaAspas(c_str_dsFuncao) & """ , "
        locSQL = locSQL & CStr(c_int_dtAnoCriacao) & " , "
        locSQL = locSQL & CStr(c_int_dtMesCriacao) & " "
        locSQL = locSQL & ")"

        If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.rsExecutaSQL, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Call supSubLiberaGravacao()
            Exit Function
        End If

        glbServico = "Inclusão Funcao: "
        glbServico = glbServico & " idPortaria42: " & CStr(c_int_idPortaria42)
        glbServico = glbServico & " cdFuncao: " & CStr(c_int_cdFuncao)
        ' Logged only after the INSERT has run; a logging failure rolls the insert back with the
        ' transaction.
        If Not funIncluiLog(glbDtMovimento, fugMdiPrincipal.ActiveForm.Caption, glbServico, "A") Then
            Screen6.MousePointer = vbDefault
            Call sugRollback()
            Call supSubLiberaGravacao()
            Exit Function
        End If

        '-- Inclusão Log Completo
        If glbUtilizaLogCompleto Then
            ' As in the delete method, every field value is recorded in quotes, not a
            ' before-and-after list.
            glbServico = "Inclusão Funcao: "
            glbServico = glbServico & " idPortaria42: """ & CStr(c_int_idPortaria42) & """"
            glbServico = glbServico & " cdFuncao: """ & CStr(c_int_cdFuncao) & """"
            glbServico = glbServico & " dsFuncao: """ & c_str_dsFuncao & """"
            glbServico = glbServico & " dtAnoCriacao: """ & CStr(c_int_dtAnoCriacao) & """"
            glbServico = glbServico & " dtMesCriacao: """ & CStr(c_int_dtMesCriacao) & """"
            If Not funIncluiLogCompleto(fugMdiPrincipal.ActiveForm.Caption, glbServico) Then
                Screen6.MousePointer = vbDefault
                Call sugRollback()
                Call supSubLiberaGravacao()
                Exit Function
            End If
        End If
        '------------------------------------------------------------------------------------------

        c_int_cdFuncao = 0
        ' Cleared only after success, leaving zero keys and a single-space description, as after
        ' an update.
        c_int_idPortaria42 = 0
        c_str_dsFuncao = " "
        c_int_dtAnoCriacao = 0
        c_int_dtMesCriacao = 0
        ExisteRegistro = False

        InsereRegistro_Funcao = True
        Exit Function

' The same cleanup as the other handlers: rollback if in a transaction, then a message with all
' field values.
TrataErro:
        c_var_Erro = Err.Number
        On Error Resume Next

        If glbInTransacao Then
            sugRollback()
            supSubLiberaGravacao()
        End If

        Call supSMsgBox("O seguinte erro aconteceu na Function: InsereRegistro_Funcao" & vbNewLine & vbNewLine & "Parâmetro(s) da Function:" & vbNewLine & "cdFuncao = " & CStr(c_int_cdFuncao) & vbNewLine & "idPortaria42 = " & CStr(c_int_idPortaria42) & vbNewLine & "dsFuncao = " & c_str_dsFuncao & vbNewLine _
                & "dtAnoCriacao = " & CStr(c_int_dtAnoCriacao) & vbNewLine & "dtMesCriacao = " & CStr(c_int_dtMesCriacao) & vbNewLine & vbNewLine & supRetornaErroTraduzido(c_var_Erro, True), vbCritical + vbOKOnly)
        Exit Function
    End Function

    ''' <summary>
    ''' parMensagem only matters when no row matches. False returns True quietly; True shows a
    ''' message, rolls back any transaction and returns False.
    ''' </summary>
    Public Function PegaRegistro_Funcao(Optional ByVal parMensagem As Boolean = False) As Boolean
        On Error GoTo TrataErro

        If c_int_cdFuncao = 0 Then
            Screen6.MousePointer = vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If

            Call supSMsgBox("O campo cdFuncao é obrigatório (PegaRegistro_Funcao)!", vbCritical + vbOKOnly)
            Exit Function
        End If

        If c_int_idPortaria42 = 0 Then
            Screen6.MousePointer = vbDefault
            If glbInTransacao Then
                sugRollback()
                supSubLiberaGravacao()
            End If

            Call supSMsgBox("O campo idPortaria42 é obrigatório (PegaRegistro_Funcao)!", vbCritical + vbOKOnly)
            Exit Function
        End If

        locSQL = "SELECT * "
        locSQL = locSQL & " FROM Funcao"
        locSQL = locSQL & " WHERE "
        locSQL = locSQL & " cdFuncao = " & CStr(c_int_cdFuncao) & " AND "
        locSQL = locSQL & " idPortaria42 = " & CStr(c_int_idPortaria42) & "  "

        ' The SELECT result lands in the shared glbSnapShot, which the code below reads and then
        ' closes.
        If Not supCreateRecordset(locSQL, If(glbInTransacao, 2048, 0), glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.rsAbreTabela, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Call supSubLiberaGravacao()
            Exit Function
        End If

        ' A Null column leaves the matching field at its current value. For the keys, that is the
        ' value already used in the WHERE clause.
        If glbSnapShot.RecordCount <> 0 Then
            If Not IsNull(glbSnapShot("cdFuncao").Value) Then
                c_int_cdFuncao = glbSnapShot("cdFuncao").Value
            End If
            If Not IsNull(glbSnapShot("idPortaria42").Value) Then
                c_int_idPortaria42 = glbSnapShot("idPortaria42").Value
            End If
            If Not IsNull(glbSnapShot("dsFuncao").Value) Then
                c_str_dsFuncao = glbSnapShot("dsFuncao").Value
            End If
            If Not IsNull(glbSnapShot("dtAnoCriacao").Value) Then
                c_int_dtAnoCriacao = glbSnapShot("dtAnoCriacao").Value
            End If
            If Not IsNull(glbSnapShot("dtMesCriacao").Value) Then
                c_int_dtMesCriacao = glbSnapShot("dtMesCriacao").Value
            End If

            '-- Inclusão Log Completo
            If glbUtilizaLogCompleto Then
                ' A new copy is made on each load, replacing the previous one, so an update always
                ' compares against the most recent load.
                log_clsFuncao = New objFuncao
                With log_clsFuncao
                    .idPortaria42 = c_int_idPortaria42
                    .cdFuncao = c_int_cdFuncao
                    .dsFuncao = c_str_dsFuncao
                    .dtAnoCriacao = c_int_dtAnoCriacao
                    .dtMesCriacao = c_int_dtMesCriacao
                End With
            End If
            '------------------------------------------------------------------------------------------

            Me.ExisteRegistro = True
        Else
            ' The keys are kept while the other fields are cleared. For example, with 12 and 3 not
            ' found, the object keeps those keys, holds dsFuncao " " and ExisteRegistro False, and
            ' is ready for an insert once a description is set.
            c_str_dsFuncao = " "
            c_int_dtAnoCriacao = 0
            c_int_dtMesCriacao = 0
            Me.ExisteRegistro = False
            If parMensagem Then
                If glbInTransacao Then
                    Screen6.MousePointer = vbDefault
                    sugRollback()
                    Call supSubLiberaGravacao()
                Else
                    Screen6.MousePointer = vbDefault
                End If

                Call supSMsgBox("Função não cadastrada !", vbInformation + vbOKOnly)
                ' With parMensagem True, the not-found path leaves here before the recordset close
                ' below and before the result is set, so it returns False.
                Exit Function
            End If
        End If
        glbSnapShot.Close()

        ' True means the query ran, not that the row exists; callers must check ExisteRegistro for
        ' that.
        PegaRegistro_Funcao = True
        Exit Function

' Reached on any runtime error in the load; the result stays False, and the message shows the keys
' being searched for.
TrataErro:
        c_var_Erro = Err.Number
        On Error Resume Next

        If glbInTransacao Then
            sugRollback()
            supSubLiberaGravacao()
        End If

        Call supSMsgBox("O seguinte erro aconteceu na Function: PegaRegistro_Funcao" & vbNewLine & vbNewLine & "Parâmetro(s) da Function:" & vbNewLine & "cdFuncao = " & CStr(c_int_cdFuncao) & vbNewLine & "idPortaria42 = " & CStr(c_int_idPortaria42) & vbNewLine & vbNewLine & supRetornaErroTraduzido(c_var_Erro, True), vbCritical + vbOKOnly)
        Exit Function
    End Function

End Class
