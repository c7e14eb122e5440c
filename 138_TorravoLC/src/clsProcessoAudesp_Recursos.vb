' Keeps the funding-source rows (PROCESSOAUDESP_RECURSOS) of one process in memory, loads them
' with a SELECT, and saves edits back with one SQL statement per row. Inicializa fills the
' container, and the typed properties read or write the fields of the current row. Delete and
' DeleteAll remove rows in memory and queue the ones that already exist in the database. Grava
' then sends an UPDATE or INSERT for each remaining row, a DELETE for each queued row, and reloads
' when it inserted anything. EXCLUI deletes every row of a process directly in the table, without
' touching the in-memory rows.
Imports [AS].Comum.modXLIB
Imports SULibrary

Public Class clsProcessoAudesp_Recursos

    ''' <summary>
    ''' Every property below reads or writes the field of whichever row is current here, so callers
    ''' position it with MoveFirst, MoveNext or Index before reading.
    ''' </summary>
    Private glfDados As New clsContainer
    ''' <summary>
    ''' Stamped on rows created by Insert. Only Inicializa and Grava set it, so an Insert before
    ''' either of them gives the new row a key of 0.
    ''' </summary>
    Private glfFK_ProcessoAudesp As Integer = 0
    ''' <summary>
    ''' Holds copies of removed rows that have a positive PKID. Grava turns each one into a DELETE
    ''' and then empties it.
    ''' </summary>
    Private glfItensExcluidos As New clsContainer

#Region "Propriedades do Container"

    Public Property Index As Integer
        Set(ByVal Value As Integer)
            glfDados.Index = Value
        End Set
        Get
            Index = glfDados.Index
        End Get
    End Property

    Public ReadOnly Property EOF As Boolean
        Get
            EOF = glfDados.EOF
        End Get
    End Property

    Public ReadOnly Property count As Integer
        Get
            count = glfDados.Count
        End Get
    End Property

    Public Sub Insert()
        ' The new row takes the process key set by the last Inicializa or Grava, so a row inserted
        ' after a save belongs to the process just saved.
        glfDados.Insert()
        glfDados.FieldByName("FK_PROCESSOAUDESP").AsInteger = glfFK_ProcessoAudesp
    End Sub

    Public Sub Delete()
        ' Only rows with a positive PKID are queued. A row added by Insert and never saved has no
        ' table row, so it is just dropped.
        If Me.PKID > 0 Then
            glfItensExcluidos.Insert()
            glfItensExcluidos.LoadRecordFromContainer(glfDados)
        End If
        glfDados.Delete()
    End Sub

    Public Sub DeleteAll()
        ' Applies the Delete rule in bulk: the filter copies only the rows with PKID above 0 into
        ' the deletion queue before the container is emptied.
        glfItensExcluidos.LoadFromContainer(glfDados, "PKID > 0", True)
        glfDados.DeleteAll()
    End Sub

    Public Sub MoveFirst()
        glfDados.Movefirst()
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

#End Region

#Region "Propriedades do Objeto"

    Public ReadOnly Property PKID As Integer
        Get
            PKID = glfDados.FieldByName("PKID").AsInteger
        End Get
    End Property

    Public ReadOnly Property FK_PROCESSOAUDESP As Integer
        Get
            FK_PROCESSOAUDESP = glfDados.FieldByName("FK_PROCESSOAUDESP").AsInteger
        End Get
    End Property

    ''' <summary>
    ''' The container returns an Integer that is narrowed to Int16, so a stored value outside
    ''' -32768..32767 makes this getter fail with an overflow.
    ''' </summary>
    Public Property CD_FONTE_RECURSO As Int16
        Get
            CD_FONTE_RECURSO = glfDados.FieldByName("CD_FONTE_RECURSO").AsInteger
        End Get
        Set(ByVal Value As Int16)
            glfDados.FieldByName("CD_FONTE_RECURSO").AsInteger = Value
        End Set
    End Property

    Public Property DT_ANO_CONVENIO As Int16
        Get
            DT_ANO_CONVENIO = glfDados.FieldByName("DT_ANO_CONVENIO").AsInteger
        End Get
        Set(ByVal Value As Int16)
            glfDados.FieldByName("DT_ANO_CONVENIO").AsInteger = Value
        End Set
    End Property

    Public Property NR_CONVENIO As String
        Get
            Return glfDados.FieldByName("NR_CONVENIO").AsString
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("NR_CONVENIO").AsString = Value
        End Set
    End Property

    Public Property VL_REPASSE As Decimal
        Get
            Return glfDados.FieldByName("VL_REPASSE").AsCurrency
        End Get
        Set(ByVal Value As Decimal)
            glfDados.FieldByName("VL_REPASSE").AsCurrency = Value
        End Set
    End Property

    Public Property VL_CONTRAPARTIDA As Decimal
        Get
            Return glfDados.FieldByName("VL_CONTRAPARTIDA").AsCurrency
        End Get
        Set(ByVal Value As Decimal)
            glfDados.FieldByName("VL_CONTRAPARTIDA").AsCurrency = Value
        End Set
    End Property

    Public Property DS_AGENTE_FINANCEIRO As String
        Get
            Return glfDados.FieldByName("DS_AGENTE_FINANCEIRO").AsString
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("DS_AGENTE_FINANCEIRO").AsString = Value
        End Set
    End Property

    Public Property DT_ANO_CONTRATO As Integer
        Get
            Return glfDados.FieldByName("DT_ANO_CONTRATO").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("DT_ANO_CONTRATO").AsInteger = value
        End Set
    End Property

    Public Property NR_CONTRATO As Integer
        Get
            Return glfDados.FieldByName("NR_CONTRATO").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("NR_CONTRATO").AsInteger = value
        End Set
    End Property

    Public Property VL_REPASSE_FINANCEIRO As Decimal
        Get
            Return glfDados.FieldByName("VL_REPASSE_FINANCEIRO").AsCurrency
        End Get
        Set(value As Decimal)
            glfDados.FieldByName("VL_REPASSE_FINANCEIRO").AsCurrency = value
        End Set
    End Property

#End Region

#Region "Métodos"

    ''' <summary>
    ''' If the load succeeds, it discards any pending deletions, since the container now mirrors the
    ''' table. If the load fails, it returns False and leaves the deletion queue as it was.
    ''' </summary>
    Public Function Inicializa(parFK_PROCESSOAUDESP As Integer) As Boolean

        Dim strSQL As String = Nothing

        Inicializa = False

        glfFK_ProcessoAudesp = parFK_PROCESSOAUDESP

        strSQL += "SELECT PKID,"
        strSQL += "       FK_PROCESSOAUDESP,"
        strSQL += "       CD_FONTE_RECURSO,"
        strSQL += "       DT_ANO_CONVENIO,"
        strSQL += "       NR_CONVENIO,"
        strSQL += "       VL_REPASSE,"
        strSQL += "       VL_CONTRAPARTIDA,"
        strSQL += "       DS_AGENTE_FINANCEIRO,"
        strSQL += "       DT_ANO_CONTRATO,"
        strSQL += "       NR_CONTRATO,"
        strSQL += "       VL_REPASSE_FINANCEIRO"
        strSQL += "  FROM PROCESSOAUDESP_RECURSOS"
        ' The key is appended as a plain integer literal. For example, 42 yields "WHERE
        ' FK_PROCESSOAUDESP = 42".
        strSQL += " WHERE FK_PROCESSOAUDESP = " & parFK_PROCESSOAUDESP

        If glfDados.LoadFromSQL(strSQL, Nothing, 0, False) Then
            glfItensExcluidos.DeleteAll()
            Inicializa = True
        End If

        Return Inicializa

    End Function

    Public Function Grava(parFK_PROCESSOAUDESP As Integer) As Boolean

        Dim strSQL As String = ""
        Dim flInsert As Boolean = False

        Grava = False

        glfFK_ProcessoAudesp = parFK_PROCESSOAUDESP

        'Inclui ou atualiza os registros
        MoveFirst()
        ' Walks every row in memory from the first. Each row produces exactly one statement, which
        ' runs before the cursor moves on.
        While Not EOF
            strSQL = Nothing
            ' A positive PKID means the row came from the table and is updated by key. Zero means
            ' Insert created it, so it gets an INSERT and the database assigns its PKID.
            If Me.PKID > 0 Then
                strSQL += "UPDATE PROCESSOAUDESP_RECURSOS"
                ' The key is taken from the parameter rather than from the row, so saving under a
                ' different process key moves every existing row to that process.
                strSQL += "   SET FK_PROCESSOAUDESP = " & fugAjustaCampoSQL(parFK_PROCESSOAUDESP, enuContainerDataType.dtInteger, False)
                strSQL += "     , CD_FONTE_RECURSO = " & fugAjustaCampoSQL(Me.CD_FONTE_RECURSO, enuContainerDataType.dtInteger, False)
                strSQL += "     , DT_ANO_CONVENIO = " & fugAjustaCampoSQL(Me.DT_ANO_CONVENIO, enuContainerDataType.dtInteger, False)
                strSQL += "     , NR_CONVENIO = " & fugAjustaCampoSQL(Me.NR_CONVENIO, enuContainerDataType.dtString, False)
                strSQL += "     , VL_REPASSE = " & fugAjustaCampoSQL(Me.VL_REPASSE, enuContainerDataType.dtCurrency, False)
                strSQL += "     , VL_CONTRAPARTIDA = " & fugAjustaCampoSQL(Me.VL_CONTRAPARTIDA, enuContainerDataType.dtCurrency, False)
                strSQL += "     , DS_AGENTE_FINANCEIRO = " & fugAjustaCampoSQL(Me.DS_AGENTE_FINANCEIRO, enuContainerDataType.dtString, False)
                strSQL += "     , DT_ANO_CONTRATO = " & fugAjustaCampoSQL(Me.DT_ANO_CONTRATO, enuContainerDataType.dtInteger, False)
                strSQL += "     , NR_CONTRATO = " & fugAjustaCampoSQL(Me.NR_CONTRATO, enuContainerDataType.dtInteger, False)
                strSQL += "     , VL_REPASSE_FINANCEIRO = " & fugAjustaCampoSQL(Me.VL_REPASSE_FINANCEIRO, enuContainerDataType.dtCurrency, False)
                strSQL += " WHERE PKID = " & Me.PKID
            Else
                ' Records that at least one row was inserted, so the reload after the loop can
                ' fetch the new PKIDs.
                flInsert = True
                strSQL += "INSERT INTO PROCESSOAUDESP_RECURSOS"
                strSQL += "      (FK_PROCESSOAUDESP,"
                strSQL += "       CD_FONTE_RECURSO,"
                strSQL += "       DT_ANO_CONVENIO,"
                strSQL += "       NR_CONVENIO,"
                strSQL += "       VL_REPASSE,"
                strSQL += "       VL_CONTRAPARTIDA,"
                strSQL += "       DS_AGENTE_FINANCEIRO,"
                strSQL += "       DT_ANO_CONTRATO,"
                strSQL += "       NR_CONTRATO,"
                strSQL += "       VL_REPASSE_FINANCEIRO)"
                strSQL += " VALUES ("
                strSQL += "         " & fugAjustaCampoSQL(parFK_PROCESSOAUDESP, enuContainerDataType.dtInteger, False)
                strSQL += "       , " & fugAjustaCampoSQL(Me.CD_FONTE_RECURSO, enuContainerDataType.dtInteger, False)
                strSQL += "       , " & fugAjustaCampoSQL(Me.DT_ANO_CONVENIO, enuContainerDataType.dtInteger, False)
                strSQL += "       , " & fugAjustaCampoSQL(Me.NR_CONVENIO, enuContainerDataType.dtString, False)
                strSQL += "       , " & fugAjustaCampoSQL(Me.VL_REPASSE, enuContainerDataType.dtCurrency, False)
                strSQL += "       , " & fugAjustaCampoSQL(Me.VL_CONTRAPARTIDA, enuContainerDataType.dtCurrency, False)
                strSQL += "       , " & fugAjustaCampoSQL(Me.DS_AGENTE_FINANCEIRO, enuContainerDataType.dtString, False)
                strSQL += "       , " & fugAjustaCampoSQL(Me.DT_ANO_CONTRATO, enuContainerDataType.dtInteger, False)
                strSQL += "       , " & fugAjustaCampoSQL(Me.NR_CONTRATO, enuContainerDataType.dtInteger, False)
                strSQL += "       , " & fugAjustaCampoSQL(Me.VL_REPASSE_FINANCEIRO, enuContainerDataType.dtCurrency, False)
                strSQL += "       )"
            End If
            ' On the first failed statement, Grava returns False. Statements already run stay
            ' applied, and the deletion queue is kept for a later attempt.
            If Not supExecutaSQL(strSQL, 0, Nothing) Then Exit Function
            MoveNext()
        End While

        'Exclui os registros
        glfItensExcluidos.MoveFirst()
        ' Deletions run after all updates and inserts have succeeded. A failure during the earlier
        ' loop exits before any queued row is deleted.
        While Not glfItensExcluidos.EOF
            strSQL = Nothing
            strSQL += "DELETE"
            strSQL += "  FROM PROCESSOAUDESP_RECURSOS"
            strSQL += " WHERE PKID = " & glfItensExcluidos.FieldByName("PKID").AsInteger
            ' A failed DELETE also exits with False, and the queue keeps every entry, including
            ' those already deleted.
            If Not supExecutaSQL(strSQL, 0, Nothing) Then Exit Function
            glfItensExcluidos.MoveNext()
        End While

        'Recarrega dados cfe. o BD
        If flInsert Then Call Inicializa(parFK_PROCESSOAUDESP)
        ' The reload just above runs only when an INSERT happened, so inserted rows get their real
        ' PKID and a second Grava updates them instead of inserting them again. This clear also
        ' covers saves with no inserts.
        glfItensExcluidos.DeleteAll()

        Grava = True

    End Function

    ''' <summary>
    ''' Removes every row of the process in one statement. The in-memory rows and the deletion queue
    ''' are left unchanged, so the caller must call Inicializa again if they are still in use.
    ''' </summary>
    Public Function EXCLUI(parFK_PROCESSOAUDESP As Integer) As Boolean

        EXCLUI = False

        Dim strSQL As String = Nothing

        strSQL += "DELETE PROCESSOAUDESP_RECURSOS"
        strSQL += " WHERE FK_PROCESSOAUDESP = " & parFK_PROCESSOAUDESP

        If supExecutaSQL(strSQL, 0, Nothing) Then
            EXCLUI = True
        End If

    End Function

#End Region

End Class
