' Holds the attestation rows of one Audesp process in memory and saves them to
' PROCESSOAUDESP_ATESTADO. Inicializa or InicializaPorLoteItemProcesso fills the glfDados
' container. Callers then walk it with the Move methods and edit the current row through the
' properties, which read and write the fields of whatever row the cursor is on. Delete and
' DeleteAll queue rows that already have a database key in glfItensExcluidos. Grava then sends one
' UPDATE or INSERT per remaining row followed by one DELETE per queued row, and reloads from the
' table after any insert so new rows pick up their keys.
Option Strict Off
Option Explicit On

Imports [AS].Comum
Imports SULibrary
Imports VBLibrary

Public Class clsProcessoAudesp_Atestado
    ''' <summary>
    ''' Working set of rows; every property below reads or writes the row at its current cursor
    ''' position.
    ''' </summary>
    Private glfDados As New clsContainer
    ''' <summary>
    ''' Parent process key stamped on rows made by Insert; it stays 0 until Inicializa or Grava sets
    ''' it, so calling Insert before either gives rows a parent of 0.
    ''' </summary>
    Private glfFK_ProcessoAudesp As Integer = 0
    ''' <summary>
    ''' Rows removed from glfDados that still have a database key; Grava turns each one into a
    ''' DELETE by PKID, and a successful Inicializa or Grava empties it.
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
        ' The new row gets the current parent key and lot -1; PKID is not set here, and Grava
        ' inserts any row whose PKID is not above 0.
        glfDados.Insert()
        glfDados.FieldByName("FK_PROCESSOAUDESP").AsInteger = glfFK_ProcessoAudesp
        glfDados.FieldByName("NR_LOTE").AsInteger = -1
    End Sub


    Public Sub Delete()
        ' Only rows with a positive PKID exist in the table, so only they are queued for a DELETE;
        ' a row added by Insert and deleted before Grava just disappears.
        If Me.PKID > 0 Then
            ' The queue row is added first and then filled from the current glfDados row, so this
            ' must run before glfDados.Delete removes that row.
            glfItensExcluidos.Insert()
            glfItensExcluidos.LoadRecordFromContainer(glfDados)
        End If
        glfDados.Delete()
    End Sub

    Public Sub DeleteAll()
        ' Queues every row with PKID > 0 in one call before the working set is emptied, doing for
        ' the whole set what Delete does for one row.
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

    ''' <summary>
    ''' Stored through AsInteger but exposed as Short; with Option Strict Off the getter narrows
    ''' implicitly, so a stored value above 32767 or below -32768 raises an overflow.
    ''' </summary>
    Public Property NR_LOTE() As Short
        Get
            NR_LOTE = glfDados.FieldByName("NR_LOTE").AsInteger
        End Get
        Set(ByVal Value As Short)
            glfDados.FieldByName("NR_LOTE").AsInteger = Value
        End Set
    End Property

    Public Property NR_ITEM() As Short
        Get
            NR_ITEM = glfDados.FieldByName("NR_ITEM").AsInteger
        End Get
        Set(ByVal Value As Short)
            glfDados.FieldByName("NR_ITEM").AsInteger = Value
        End Set
    End Property

    Public Property CD_MATERIAL() As Integer
        Get
            CD_MATERIAL = glfDados.FieldByName("CD_MATERIAL").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfDados.FieldByName("CD_MATERIAL").AsInteger = Value
        End Set
    End Property

    Public Property DS_ITEM_EDITAL() As String
        Get
            DS_ITEM_EDITAL = glfDados.FieldByName("DS_ITEM_EDITAL").AsString
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("DS_ITEM_EDITAL").AsString = Value
        End Set
    End Property

    Public Property DS_ATESTADO() As String
        Get
            DS_ATESTADO = glfDados.FieldByName("DS_ATESTADO").AsString
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("DS_ATESTADO").AsString = Value
        End Set
    End Property

    Public Property VL_PERC_ATESTADO() As Decimal
        Get
            VL_PERC_ATESTADO = glfDados.FieldByName("VL_PERC_ATESTADO").AsCurrency
        End Get
        Set(ByVal Value As Decimal)
            glfDados.FieldByName("VL_PERC_ATESTADO").AsCurrency = Value
        End Set
    End Property

    Public Property QT_ATESTADO() As Decimal
        Get
            QT_ATESTADO = glfDados.FieldByName("QT_ATESTADO").AsCurrency
        End Get
        Set(ByVal Value As Decimal)
            glfDados.FieldByName("QT_ATESTADO").AsCurrency = Value
        End Set
    End Property

    ''' <summary>
    ''' Loads the rows of one parent process and remembers its key for Insert. Returns False if the
    ''' load fails and leaves the deletion queue as it was; on success the queue is emptied, so
    ''' deletions made against an earlier load are dropped.
    ''' </summary>
    Public Function Inicializa(ByVal parFK_PROCESSOAUDESP As Integer) As Boolean
        Dim strSQL As String = Nothing
        Dim result As Boolean = False

        glfFK_ProcessoAudesp = parFK_PROCESSOAUDESP

        strSQL = strSQL & "SELECT PKID,"
        strSQL = strSQL & "       FK_PROCESSOAUDESP,"
        strSQL = strSQL & "       NR_LOTE,"
        strSQL = strSQL & "       NR_ITEM,"
        strSQL = strSQL & "       CD_MATERIAL,"
        strSQL = strSQL & "       DS_ITEM_EDITAL,"
        strSQL = strSQL & "       DS_ATESTADO,"
        strSQL = strSQL & "       VL_PERC_ATESTADO,"
        strSQL = strSQL & "       QT_ATESTADO"
        strSQL = strSQL & "  FROM PROCESSOAUDESP_ATESTADO"
        ' The key is an Integer, so concatenation yields a plain number; for example 42 gives "
        ' WHERE FK_PROCESSOAUDESP = 42".
        strSQL = strSQL & " WHERE FK_PROCESSOAUDESP = " & parFK_PROCESSOAUDESP
        If glfDados.LoadFromSQL(strSQL) Then
            glfItensExcluidos.DeleteAll()
            result = True
        End If

        Inicializa = result
    End Function

    ''' <summary>
    ''' Writes the working set in row order and stops at the first statement that fails, returning
    ''' False; statements already run stay run and the deletion queue is kept. Returns True after
    ''' every UPDATE or INSERT and then every DELETE has succeeded.
    ''' </summary>
    Public Function Grava(ByVal parFK_PROCESSOAUDESP As Integer) As Boolean
        Dim strSQL As String = ""
        Dim blnInsert As Boolean = False
        Dim result As Boolean = False

        glfFK_ProcessoAudesp = parFK_PROCESSOAUDESP

        ' After the loop the cursor sits at EOF unless the reload below repositions it.
        Me.MoveFirst()
        Do While Not Me.EOF
            strSQL = Nothing
            ' A positive PKID means the row came from the table and is updated in place; 0 or less
            ' means it is new, as are all rows from InicializaPorLoteItemProcesso.
            If Me.PKID > 0 Then
                strSQL = strSQL & "UPDATE PROCESSOAUDESP_ATESTADO"
                ' The parent key written is the parameter, not the row's FK_PROCESSOAUDESP field,
                ' so every saved row is tied to parFK_PROCESSOAUDESP.
                strSQL = strSQL & "   SET FK_PROCESSOAUDESP = " & fugAjustaCampoSQL(parFK_PROCESSOAUDESP, enuContainerDataType.tpInteiro)
                strSQL = strSQL & "     , NR_LOTE = " & fugAjustaCampoSQL(Me.NR_LOTE, enuContainerDataType.tpInteiro)
                strSQL = strSQL & "     , NR_ITEM = " & fugAjustaCampoSQL(Me.NR_ITEM, enuContainerDataType.tpInteiro)
                strSQL = strSQL & "     , CD_MATERIAL = " & fugAjustaCampoSQL(Me.CD_MATERIAL, enuContainerDataType.tpInteiro)
                strSQL = strSQL & "     , DS_ITEM_EDITAL = " & fugAjustaCampoSQL(Me.DS_ITEM_EDITAL, enuContainerDataType.tpMemo)
                strSQL = strSQL & "     , DS_ATESTADO = " & fugAjustaCampoSQL(Me.DS_ATESTADO, enuContainerDataType.tpMemo)
                strSQL = strSQL & "     , VL_PERC_ATESTADO = " & fugAjustaCampoSQL(Me.VL_PERC_ATESTADO, enuContainerDataType.tpFloat)
                strSQL = strSQL & "     , QT_ATESTADO = " & fugAjustaCampoSQL(Me.QT_ATESTADO, enuContainerDataType.tpFloat)
                strSQL = strSQL & " WHERE PKID = " & Me.PKID
            Else
                ' Records that some row was inserted, which triggers the reload after the loops.
                blnInsert = True
                strSQL = strSQL & "INSERT INTO PROCESSOAUDESP_ATESTADO"
                strSQL = strSQL & "      (FK_PROCESSOAUDESP,"
                strSQL = strSQL & "       NR_LOTE,"
                strSQL = strSQL & "       NR_ITEM,"
                strSQL = strSQL & "       CD_MATERIAL,"
                strSQL = strSQL & "       DS_ITEM_EDITAL,"
                strSQL = strSQL & "       DS_ATESTADO,"
                strSQL = strSQL & "       VL_PERC_ATESTADO,"
                strSQL = strSQL & "       QT_ATESTADO)"
                strSQL = strSQL & " VALUES ("
                strSQL = strSQL & "         " & fugAjustaCampoSQL(parFK_PROCESSOAUDESP, enuContainerDataType.tpInteiro)
                strSQL = strSQL & "       , " & fugAjustaCampoSQL(Me.NR_LOTE, enuContainerDataType.tpInteiro)
                strSQL = strSQL & "       , " & fugAjustaCampoSQL(Me.NR_ITEM, enuContainerDataType.tpInteiro)
                strSQL = strSQL & "       , " & fugAjustaCampoSQL(Me.CD_MATERIAL, enuContainerDataType.tpInteiro)
                strSQL = strSQL & "       , " & fugAjustaCampoSQL(Me.DS_ITEM_EDITAL, enuContainerDataType.tpMemo)
                strSQL = strSQL & "       , " & fugAjustaCampoSQL(Me.DS_ATESTADO, enuContainerDataType.tpMemo)
                strSQL = strSQL & "       , " & fugAjustaCampoSQL(Me.VL_PERC_ATESTADO, enuContainerDataType.tpFloat)
                strSQL = strSQL & "       , " & fugAjustaCampoSQL(Me.QT_ATESTADO, enuContainerDataType.tpFloat)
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
            strSQL = strSQL & "  FROM PROCESSOAUDESP_ATESTADO"
            strSQL = strSQL & " WHERE PKID = " & glfItensExcluidos.FieldByName("PKID").AsInteger

            If Not supExecutaSQL(strSQL) Then
                GoTo errGrava
            End If

            glfItensExcluidos.MoveNext()
        Loop

        ' Inserted rows still carry PKID 0 in memory; reloading gives them their new keys so a
        ' second Grava updates them instead of inserting them again. The reload's own result is
        ' not checked.
        If blnInsert Then
            Call Inicializa(parFK_PROCESSOAUDESP)
        End If
        ' Cleared here as well because the reload only runs when something was inserted.
        glfItensExcluidos.DeleteAll()
        result = True

errGrava:

        Grava = result
    End Function

    ''' <summary>
    ''' Deletes every stored row of the parent process directly in the table and leaves the
    ''' in-memory rows and the deletion queue untouched; returns whether the statement succeeded.
    ''' </summary>
    Public Function EXCLUI(ByVal parFK_PROCESSOAUDESP As Integer) As Boolean
        Dim result As Boolean = False
        Dim strSQL As String = Nothing

        strSQL = strSQL & "DELETE PROCESSOAUDESP_ATESTADO"
        strSQL = strSQL & " WHERE FK_PROCESSOAUDESP = " & parFK_PROCESSOAUDESP

        If supExecutaSQL(strSQL) Then
            result = True
        End If

        EXCLUI = result
    End Function


    '''<summary>Inicializa itens de atestado a partir de lotes/itens do processo licitatório</summary>
    ''' <param name="idProcessoAudesp">Identificador numérico do processo do audesp</param>
    ''' <param name="idProcesso">Identificador numérico do processo licitatório</param>
    ''' <param name="cdTipoProcesso">Código numérico referente ao tipo de processo</param>
    Friend Sub InicializaPorLoteItemProcesso(idProcessoAudesp As Integer, idProcesso As Integer, cdTipoProcesso As Integer)
        ' Seeds the working set from the process's ITEMOBJETO rows instead of from the attestation
        ' table. Each row has a CDMATERIAL found in PRODUTO, PKID 0, empty edital text, zero
        ' percentage and quantity, and the product description cast to VARCHAR(100). Because PKID
        ' is 0, the next Grava inserts all of them.
        Dim strSQL As New System.Text.StringBuilder

        strSQL.Append("  SELECT 0 AS PKID,")
        ' The parent key is set on each row here, but glfFK_ProcessoAudesp is not updated, so a
        ' later Insert still uses the key from the last Inicializa or Grava.
        strSQL.AppendFormat("	   {0} AS FK_PROCESSOAUDESP,", idProcessoAudesp)
        strSQL.Append("	   LOTE AS NR_LOTE,")
        strSQL.Append("	   NRITEM AS NR_ITEM,")
        strSQL.Append("	   ITEMOBJETO.CDMATERIAL AS CD_MATERIAL,")
        strSQL.Append("	   '' AS DS_ITEM_EDITAL,")
        strSQL.Append("	   CAST(PRODUTO.DSMATERIAL AS VARCHAR(100))AS DS_ATESTADO,")
        strSQL.Append("	   0 AS VL_PERC_ATESTADO,")
        strSQL.Append("	   0 AS QT_ATESTADO")
        strSQL.Append("  FROM ITEMOBJETO ")
        strSQL.Append("  INNER JOIN PRODUTO ON PRODUTO.CDMATERIAL = ITEMOBJETO.CDMATERIAL")
        strSQL.AppendFormat("  WHERE ID_PROCESSOLICITATORIO = {0} AND ITEMOBJETO.cdTipoProcesso = {1} ", idProcesso, cdTipoProcesso)

        ' On success the deletion queue is emptied, so rows queued earlier are not deleted by
        ' Grava; stored rows of this parent stay in the table unless removed some other way, for
        ' example by EXCLUI.
        If glfDados.LoadFromSQL(strSQL.ToString) Then
            glfItensExcluidos.DeleteAll()
        End If
    End Sub
End Class
