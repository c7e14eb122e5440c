' Lists the appeals filed in a bidding process together with any judgment row already saved for
' each, and saves those judgment rows to PROCESSOAUDESP_JULGAMENTO. Inicializa builds the working
' set from RECURSO, so its rows follow the appeals rather than the judgment table. The properties
' read and write the row under the glfDados cursor. Delete and DeleteAll queue keyed rows, and
' Grava updates keyed rows, inserts the rest, deletes the queued ones and reloads by parent key
' after any insert.
Option Explicit On

Imports [AS].Comum
Imports SULibrary

Public Class clsProcessoAudesp_Julgamento
    Private glfDados As New clsContainer
    ''' <summary>
    ''' Parent key stamped by Insert; it is 0 until Inicializa or Grava sets it.
    ''' </summary>
    Private glfFK_ProcessoAudesp As Integer = 0
    ''' <summary>
    ''' Deleted rows that have a database key; Grava turns each one into a DELETE, and a successful
    ''' Inicializa or Grava empties it.
    ''' </summary>
    Private glfItensExcluidos As New clsContainer

    Public Property Index() As Integer
        Get
            'apenas repassa o valor solicitado
            Index = glfDados.Index
        End Get
        Set(ByVal Value As Integer)
            'coloca no container e posiciona na nova posição (Value)
            glfDados.Index = Value
        End Set
    End Property

    Public ReadOnly Property EOF As Boolean
        Get
            'apenas repassa o valor solicitado
            EOF = glfDados.EOF
        End Get
    End Property
    Public ReadOnly Property count() As Integer
        Get
            'apenas repassa o valor solicitado
            count = glfDados.Count
        End Get
    End Property

    Public Sub Insert()
        glfDados.Insert()
        glfDados.FieldByName("FK_PROCESSOAUDESP").AsInteger = glfFK_ProcessoAudesp
    End Sub


    Public Sub Delete()
        ' Only keyed rows exist in the table, so only they are queued, and the copy is taken
        ' before the row is removed.
        If Me.PKID > 0 Then
            glfItensExcluidos.Insert()
            glfItensExcluidos.LoadRecordFromContainer(glfDados)
        End If
        glfDados.Delete()
    End Sub

    Public Sub DeleteAll()
        ' Queues every keyed row before the set is cleared.
        glfItensExcluidos.LoadFromContainer(glfDados, "PKID > 0", True)
        glfDados.DeleteAll()
    End Sub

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

    Public ReadOnly Property PKID() As Integer
        Get
            PKID = glfDados.FieldByName("PKID").AsInteger
        End Get
    End Property

    Public ReadOnly Property FK_PROCESSOAUDESP() As Integer
        Get
            FK_PROCESSOAUDESP = glfDados.FieldByName("FK_PROCESSOAUDESP").AsInteger
        End Get
    End Property

    Public Property CD_FORNECEDOR() As Integer
        Get
            CD_FORNECEDOR = glfDados.FieldByName("CD_FORNECEDOR").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfDados.FieldByName("CD_FORNECEDOR").AsInteger = Value
        End Set
    End Property

    Public Property DT_RECURSO() As Date
        Get
            DT_RECURSO = glfDados.FieldByName("DT_RECURSO").AsDate
        End Get
        Set(ByVal Value As Date)
            glfDados.FieldByName("DT_RECURSO").AsDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled only by the join with Fornecedor in Inicializa and never written back by Grava.
    ''' </summary>
    Public ReadOnly Property nmFornecedor() As String
        Get
            nmFornecedor = glfDados.FieldByName("nmFornecedor").AsString
        End Get
    End Property

    ''' <summary>
    ''' Loads by parent key when parFK_PROCESSOAUDESP is not 0, and otherwise by year, type and
    ''' number; either way the key is kept for Insert. Returns False on a failed load, and on
    ''' success discards queued deletions.
    ''' </summary>
    Public Function Inicializa(ByVal pardtAnoProcesso As Short, ByVal parcdTipoProcesso As Short, ByVal parnrProcesso As Integer, ByVal parFK_PROCESSOAUDESP As Integer) As Boolean
        Dim strSQL As String = Nothing
        Dim result As Boolean = False

        glfFK_ProcessoAudesp = parFK_PROCESSOAUDESP

        strSQL = strSQL & "SELECT J.PKID,"
        strSQL = strSQL & "       J.FK_PROCESSOAUDESP,"
        strSQL = strSQL & "       R.cdFornecedor AS CD_FORNECEDOR,"
        strSQL = strSQL & "       R.dtRecurso AS DT_RECURSO,"
        strSQL = strSQL & "       F.nmFornecedor"
        ' Rows start from the appeals. The inner join keeps only appeals whose supplier is in
        ' Fornecedor, and the left joins give NULL J.PKID and J.FK_PROCESSOAUDESP for an appeal
        ' that has no saved judgment row.
        strSQL = strSQL & "  FROM RECURSO R"
        strSQL = strSQL & " INNER JOIN Fornecedor F"
        strSQL = strSQL & "    ON F.cdFornecedor = R.cdFornecedor"
        strSQL = strSQL & " LEFT JOIN PROCESSOAUDESP P"
        strSQL = strSQL & "    ON P.DT_ANO_PROCESSO = R.dtAnoProcesso"
        strSQL = strSQL & "   AND P.CD_TIPO_PROCESSO = R.cdTipoProcesso"
        strSQL = strSQL & "   AND P.NR_PROCESSO = R.nrProcesso"
        strSQL = strSQL & "  LEFT JOIN PROCESSOAUDESP_JULGAMENTO J"
        ' A judgment row matches an appeal by parent, supplier and appeal date, so two appeals by
        ' one supplier on different dates pair with different judgment rows.
        strSQL = strSQL & "    ON J.FK_PROCESSOAUDESP = P.PKID"
        strSQL = strSQL & "   AND J.CD_FORNECEDOR = R.cdFornecedor"
        strSQL = strSQL & "   AND J.DT_RECURSO = R.dtRecurso"

        ' Filtering on P.PKID drops appeals whose process has no PROCESSOAUDESP row, because their
        ' P columns are NULL; for example 57 adds " WHERE P.PKID = 57".
        If parFK_PROCESSOAUDESP <> 0 Then
            strSQL = strSQL & " WHERE P.PKID = " & parFK_PROCESSOAUDESP
        Else
            ' This branch also returns appeals whose process has no PROCESSOAUDESP row yet.
            strSQL = strSQL & " WHERE R.dtAnoProcesso = " & pardtAnoProcesso
            strSQL = strSQL & "   AND R.cdTipoProcesso = " & parcdTipoProcesso
            strSQL = strSQL & "   AND R.nrProcesso = " & parnrProcesso
        End If
        If glfDados.LoadFromSQL(strSQL) Then
            glfItensExcluidos.DeleteAll()
            result = True
        End If

        Inicializa = result
    End Function

    Public Function Grava(ByVal parFK_PROCESSOAUDESP As Integer) As Boolean
        Dim strSQL As String = ""
        Dim blnInsert As Boolean = False
        Dim result As Boolean = False

        glfFK_ProcessoAudesp = parFK_PROCESSOAUDESP

        Me.MoveFirst()
        Do While Not Me.EOF
            strSQL = Nothing
            ' Keyed rows are updated by PKID and other rows are inserted; every row is written
            ' with parFK_PROCESSOAUDESP as its parent.
            If Me.PKID > 0 Then
                strSQL = strSQL & "UPDATE PROCESSOAUDESP_JULGAMENTO"
                strSQL = strSQL & "   SET FK_PROCESSOAUDESP = " & fugAjustaCampoSQL(parFK_PROCESSOAUDESP, enuContainerDataType.tpInteiro)
                strSQL = strSQL & "     , CD_FORNECEDOR = " & fugAjustaCampoSQL(Me.CD_FORNECEDOR, enuContainerDataType.tpInteiro)
                strSQL = strSQL & "     , DT_RECURSO = " & fugAjustaCampoSQL(Me.DT_RECURSO, enuContainerDataType.tpData)
                strSQL = strSQL & " WHERE PKID = " & Me.PKID
            Else
                blnInsert = True
                strSQL = strSQL & "INSERT INTO PROCESSOAUDESP_JULGAMENTO"
                strSQL = strSQL & "      (FK_PROCESSOAUDESP,"
                strSQL = strSQL & "       CD_FORNECEDOR,"
                strSQL = strSQL & "       DT_RECURSO)"
                strSQL = strSQL & " VALUES ("
                strSQL = strSQL & "         " & fugAjustaCampoSQL(parFK_PROCESSOAUDESP, enuContainerDataType.tpInteiro)
                strSQL = strSQL & "       , " & fugAjustaCampoSQL(Me.CD_FORNECEDOR, enuContainerDataType.tpInteiro)
                strSQL = strSQL & "       , " & fugAjustaCampoSQL(Me.DT_RECURSO, enuContainerDataType.tpData)
                strSQL = strSQL & "       )"
            End If

            ' The first failing statement ends Grava with False; earlier statements stay executed
            ' and the queue is kept.
            If Not supExecutaSQL(strSQL) Then
                GoTo errGrava
            End If

            Me.MoveNext()
        Loop

        'apaga todos os itens excluidos
        glfItensExcluidos.MoveFirst()
        Do While Not glfItensExcluidos.EOF
            strSQL = Nothing
            strSQL = strSQL & "DELETE"
            strSQL = strSQL & "  FROM PROCESSOAUDESP_JULGAMENTO"
            strSQL = strSQL & " WHERE PKID = " & glfItensExcluidos.FieldByName("PKID").AsInteger

            If Not supExecutaSQL(strSQL) Then
                GoTo errGrava
            End If

            glfItensExcluidos.MoveNext()
        Loop

        ' Reloads through the parent-key branch of Inicializa so inserted rows get their keys. If
        ' parFK_PROCESSOAUDESP is 0, the reload falls to the other branch and filters on year 0,
        ' type 0 and number 0.
        If blnInsert Then
            Call Inicializa(0, 0, 0, parFK_PROCESSOAUDESP)
        End If
        glfItensExcluidos.DeleteAll()
        result = True

errGrava:

        Grava = result
    End Function

    ''' <summary>
    ''' Deletes all judgment rows of the parent directly in the table without changing the in-memory
    ''' rows or the queue; returns whether the statement succeeded.
    ''' </summary>
    Public Function EXCLUI(ByVal parFK_PROCESSOAUDESP As Integer) As Boolean
        Dim result As Boolean = False
        Dim strSQL As String = Nothing

        strSQL = strSQL & "DELETE PROCESSOAUDESP_JULGAMENTO"
        strSQL = strSQL & " WHERE FK_PROCESSOAUDESP = " & parFK_PROCESSOAUDESP

        If supExecutaSQL(strSQL) Then
            result = True
        End If

        EXCLUI = result
    End Function
End Class
