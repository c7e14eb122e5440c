' Keeps the economic-index rows of one Audesp process in memory and saves them to
' PROCESSOAUDESP_INDICESECON. Inicializa loads the rows for a parent key into glfDados, and the
' properties read and write the row under its cursor. Delete and DeleteAll queue rows that have a
' database key in glfItensExcluidos. Grava sends an UPDATE for each keyed row, an INSERT for each
' new one, then a DELETE for each queued row, and reloads afterwards if anything was inserted.
Option Explicit On

Imports [AS].Comum
Imports SULibrary
Imports VBLibrary

Public Class clsProcessoAudesp_IndicesEcon
    Private glfDados As New clsContainer
    ''' <summary>
    ''' Parent key given to rows created by Insert; it is 0 until Inicializa or Grava runs.
    ''' </summary>
    Private glfFK_ProcessoAudesp As Integer = 0
    ''' <summary>
    ''' Rows to delete from the table on the next Grava; a successful Inicializa or Grava empties
    ''' it.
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
    Public ReadOnly Property Count() As Integer
        Get
            'apenas repassa o valor solicitado
            Count = glfDados.Count
        End Get
    End Property

    Public Sub Insert()
        ' Only the parent key is filled here; a row whose PKID is not made positive is inserted by
        ' Grava.
        glfDados.Insert()
        glfDados.FieldByName("FK_PROCESSOAUDESP").AsInteger = glfFK_ProcessoAudesp
    End Sub

    Public Sub Delete()
        ' New rows never reached the table, so only rows with a positive PKID need a DELETE later;
        ' the copy must be taken before glfDados.Delete removes the row.
        If Me.PKID > 0 Then
            glfItensExcluidos.Insert()
            glfItensExcluidos.LoadRecordFromContainer(glfDados)
        End If
        glfDados.Delete()
    End Sub

    Public Sub DeleteAll()
        ' Queues all keyed rows in one call before the working set is cleared.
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

    Public Property DS_ITEM_EDITAL() As String
        Get
            DS_ITEM_EDITAL = glfDados.FieldByName("DS_ITEM_EDITAL").AsString
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("DS_ITEM_EDITAL").AsString = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept in the container as an integer and narrowed to Short on read, so values outside -32768
    ''' to 32767 cannot be returned.
    ''' </summary>
    Public Property CD_INDICE_ECONOM() As Short
        Get
            CD_INDICE_ECONOM = glfDados.FieldByName("CD_INDICE_ECONOM").AsInteger
        End Get
        Set(ByVal Value As Short)
            glfDados.FieldByName("CD_INDICE_ECONOM").AsInteger = Value
        End Set
    End Property

    Public Property VL_INDICE() As Decimal
        Get
            VL_INDICE = glfDados.FieldByName("VL_INDICE").AsCurrency
        End Get
        Set(ByVal Value As Decimal)
            glfDados.FieldByName("VL_INDICE").AsCurrency = Value
        End Set
    End Property

    Public Property DS_OUTROS() As String
        Get
            DS_OUTROS = glfDados.FieldByName("DS_OUTROS").AsString
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("DS_OUTROS").AsString = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads one parent's rows and records its key for Insert. Returns False on a failed load
    ''' without touching the queue; on success any queued deletions are discarded.
    ''' </summary>
    Public Function Inicializa(ByVal parFK_PROCESSOAUDESP As Integer) As Boolean
        Dim strSQL As String = Nothing
        Dim result As Boolean = False

        glfFK_ProcessoAudesp = parFK_PROCESSOAUDESP

        strSQL = strSQL & "SELECT PKID,"
        strSQL = strSQL & "       FK_PROCESSOAUDESP,"
        strSQL = strSQL & "       DS_ITEM_EDITAL,"
        strSQL = strSQL & "       CD_INDICE_ECONOM,"
        strSQL = strSQL & "       VL_INDICE,"
        strSQL = strSQL & "       DS_OUTROS"
        strSQL = strSQL & "  FROM PROCESSOAUDESP_INDICESECON"
        strSQL = strSQL & " WHERE FK_PROCESSOAUDESP = " & parFK_PROCESSOAUDESP
        If glfDados.LoadFromSQL(strSQL) Then
            glfItensExcluidos.DeleteAll()
            result = True
        End If

        Inicializa = result
    End Function

    ''' <summary>
    ''' Runs one statement per row in order and returns False at the first failure, with earlier
    ''' statements already executed and the queue kept; returns True after all updates, inserts and
    ''' deletes succeed.
    ''' </summary>
    Public Function Grava(ByVal parFK_PROCESSOAUDESP As Integer) As Boolean
        Dim strSQL As String = ""
        Dim blnInsert As Boolean = False
        Dim result As Boolean = False

        glfFK_ProcessoAudesp = parFK_PROCESSOAUDESP

        Me.MoveFirst()
        Do While Not Me.EOF
            strSQL = Nothing
            ' A positive PKID marks a stored row, which is updated by key; anything else is
            ' inserted. Every row is written with parFK_PROCESSOAUDESP as its parent, whatever its
            ' own FK field holds.
            If Me.PKID > 0 Then
                strSQL = strSQL & "UPDATE PROCESSOAUDESP_INDICESECON"
                strSQL = strSQL & "   SET FK_PROCESSOAUDESP = " & fugAjustaCampoSQL(parFK_PROCESSOAUDESP, enuContainerDataType.tpInteiro)
                strSQL = strSQL & "     , DS_ITEM_EDITAL = " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Me.DS_ITEM_EDITAL), enuContainerDataType.tpMemo)
                strSQL = strSQL & "     , CD_INDICE_ECONOM = " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Me.CD_INDICE_ECONOM), enuContainerDataType.tpInteiro)
                strSQL = strSQL & "     , VL_INDICE = " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Me.VL_INDICE), enuContainerDataType.tpFloat)
                strSQL = strSQL & "     , DS_OUTROS = " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Me.DS_OUTROS), enuContainerDataType.tpMemo)
                strSQL = strSQL & " WHERE PKID = " & Me.PKID
            Else
                ' Flags the reload that gives inserted rows their database keys.
                blnInsert = True
                strSQL = strSQL & "INSERT INTO PROCESSOAUDESP_INDICESECON"
                strSQL = strSQL & "      (FK_PROCESSOAUDESP,"
                strSQL = strSQL & "       DS_ITEM_EDITAL,"
                strSQL = strSQL & "       CD_INDICE_ECONOM,"
                strSQL = strSQL & "       VL_INDICE,"
                strSQL = strSQL & "       DS_OUTROS "
                strSQL = strSQL & " ) VALUES ("
                strSQL = strSQL & "         " & fugAjustaCampoSQL(parFK_PROCESSOAUDESP, enuContainerDataType.tpInteiro)
                strSQL = strSQL & "       , " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Me.DS_ITEM_EDITAL), enuContainerDataType.tpMemo)
                strSQL = strSQL & "       , " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Me.CD_INDICE_ECONOM), enuContainerDataType.tpInteiro)
                strSQL = strSQL & "       , " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Me.VL_INDICE), enuContainerDataType.tpFloat)
                strSQL = strSQL & "       , " & fugAjustaCampoSQL(VB6SpecialMethods.ByVal6(Me.DS_OUTROS), enuContainerDataType.tpMemo)
                strSQL = strSQL & "       )"
            End If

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
            strSQL = strSQL & "  FROM PROCESSOAUDESP_INDICESECON"
            strSQL = strSQL & " WHERE PKID = " & glfItensExcluidos.FieldByName("PKID").AsInteger

            If Not supExecutaSQL(strSQL) Then
                GoTo errGrava
            End If

            glfItensExcluidos.MoveNext()
        Loop

        ' Without the reload, inserted rows keep PKID 0 and a second Grava would insert them
        ' again; the reload's result is not checked.
        If blnInsert Then
            Call Inicializa(parFK_PROCESSOAUDESP)
        End If
        glfItensExcluidos.DeleteAll()
        result = True

errGrava:

        Grava = result
    End Function

    ''' <summary>
    ''' Removes all stored rows of the parent straight from the table; the in-memory rows and the
    ''' queue are left as they are.
    ''' </summary>
    Public Function Exclui(ByVal parFK_PROCESSOAUDESP As Integer) As Boolean
        Dim result As Boolean = False
        Dim strSQL As String = Nothing

        strSQL = strSQL & "DELETE PROCESSOAUDESP_INDICESECON"
        strSQL = strSQL & " WHERE FK_PROCESSOAUDESP = " & parFK_PROCESSOAUDESP

        If supExecutaSQL(strSQL) Then
            result = True
        End If

        Exclui = result
    End Function
End Class
