''' <summary>
''' Holds one row of the CANCELAMENTOVENCEDORLICITACAO table in a SULibrary container and saves or
''' deletes that row through SQL built as text. Inicializa loads the row matching seven key values:
''' year, process number, process type, modality type, lot, item and supplier. If no row matches, it
''' adds a blank row to the container so the caller can fill it in as a new record. The typed
''' properties read and write fields of the container's current row only. Grava and Exclui then
''' build SQL from those property values and write an entry to the update log when a menu object is
''' passed. Call Inicializa before using the properties, Grava or Exclui, because the latter two do
''' nothing and return False while EOF is True.
''' </summary>
Public Class clsCancelamentoVencLic
    '***************************************************************************
    Private glfDados As New SULibrary.clsContainer
    '***************************************************************************
    Public ReadOnly Property EOF() As Boolean
        Get
            ' Grava and Exclui check this first and return False without touching the database
            ' while it is True.
            EOF = glfDados.EOF
        End Get
    End Property
    '***************************************************************************
    Public Property dtAnoProcesso() As Short
        Get
            ' The container returns an Integer, and assigning it to this Short property narrows
            ' it. A stored value outside -32768 to 32767 makes the getter throw an
            ' OverflowException; the same holds for cdTipoProcesso, cdTipoModalidade, nrLote and
            ' nrItem.
            dtAnoProcesso = glfDados.FieldByName("dtAnoProcesso").AsInteger
        End Get
        Set(ByVal pardtAnoProcesso As Short)
            ' Setters only change the container row; nothing reaches the table until Grava runs.
            glfDados.FieldByName("dtAnoProcesso").AsInteger = pardtAnoProcesso
        End Set
    End Property
    '***************************************************************************
    Public Property nrProcesso() As Integer
        Get
            nrProcesso = glfDados.FieldByName("nrProcesso").AsInteger
        End Get
        Set(ByVal parnrProcesso As Integer)
            glfDados.FieldByName("nrProcesso").AsInteger = parnrProcesso
        End Set
    End Property
    '***************************************************************************
    Public Property cdTipoProcesso() As Short
        Get
            cdTipoProcesso = glfDados.FieldByName("cdTipoProcesso").AsInteger
        End Get
        Set(ByVal parcdTipoProcesso As Short)
            glfDados.FieldByName("cdTipoProcesso").AsInteger = parcdTipoProcesso
        End Set
    End Property
    '***************************************************************************
    Public Property cdTipoModalidade() As Short
        Get
            cdTipoModalidade = glfDados.FieldByName("cdTipoModalidade").AsInteger
        End Get
        Set(ByVal parcdTipoModalidade As Short)
            glfDados.FieldByName("cdTipoModalidade").AsInteger = parcdTipoModalidade
        End Set
    End Property
    '***************************************************************************
    Public Property nrLote() As Short
        Get
            nrLote = glfDados.FieldByName("nrLote").AsInteger
        End Get
        Set(ByVal parnrLote As Short)
            glfDados.FieldByName("nrLote").AsInteger = parnrLote
        End Set
    End Property
    '***************************************************************************
    Public Property nrItem() As Short
        Get
            nrItem = glfDados.FieldByName("nrItem").AsInteger
        End Get
        Set(ByVal parnrItem As Short)
            glfDados.FieldByName("nrItem").AsInteger = parnrItem
        End Set
    End Property
    '***************************************************************************
    Public Property cdFornecedor() As Integer
        Get
            cdFornecedor = glfDados.FieldByName("cdFornecedor").AsInteger
        End Get
        Set(ByVal parcdFornecedor As Integer)
            glfDados.FieldByName("cdFornecedor").AsInteger = parcdFornecedor
        End Set
    End Property
    '***************************************************************************
    Public Property dtCancelamento() As Date
        Get
            ' Grava formats this value as a date through fugAjustaCampoSQL with etDate.
            dtCancelamento = glfDados.FieldByName("dtCancelamento").AsDate
        End Get
        Set(ByVal pardtCancelamento As Date)
            glfDados.FieldByName("dtCancelamento").AsDate = pardtCancelamento
        End Set
    End Property
    '***************************************************************************
    Public Property qtItemCancelado() As Decimal
        Get
            ' The quantity is read and written through the currency accessor, like vlCancelado, so
            ' Grava formats both values with etCurrency.
            qtItemCancelado = glfDados.FieldByName("qtItemCancelado").AsCurrency
        End Get
        Set(ByVal parqtItemCancelado As Decimal)
            glfDados.FieldByName("qtItemCancelado").AsCurrency = parqtItemCancelado
        End Set
    End Property
    '***************************************************************************
    Public Property vlCancelado() As Decimal
        Get
            vlCancelado = glfDados.FieldByName("vlCancelado").AsCurrency
        End Get
        Set(ByVal parvlCancelado As Decimal)
            glfDados.FieldByName("vlCancelado").AsCurrency = parvlCancelado
        End Set
    End Property
    '***************************************************************************
    Public Property dsMotivo() As String
        Get
            ' Grava formats this value with etString in both the INSERT and the UPDATE, so the
            ' text is not placed straight into the SQL.
            dsMotivo = glfDados.FieldByName("dsMotivo").AsString
        End Get
        Set(ByVal pardsMotivo As String)
            glfDados.FieldByName("dsMotivo").AsString = pardsMotivo
        End Set
    End Property
    '***************************************************************************
    Public Property FK_TABELA_PRECO_PROCESSO() As Integer
        Get
            ' In Grava, this column and FK_TERMO_ADITIVO_ATA are the only ones whose
            ' fugAjustaCampoSQL call passes True as the third argument; every other column passes
            ' False.
            FK_TABELA_PRECO_PROCESSO = glfDados.FieldByName("FK_TABELA_PRECO_PROCESSO").AsInteger
        End Get
        Set(ByVal parFK_TABELA_PRECO_PROCESSO As Integer)
            glfDados.FieldByName("FK_TABELA_PRECO_PROCESSO").AsInteger = parFK_TABELA_PRECO_PROCESSO
        End Set
    End Property
    '***************************************************************************
    Public Property FK_TERMO_ADITIVO_ATA() As Integer
        Get
            ' Exclui also uses this value as an extra filter: a value above zero must match
            ' exactly, and zero or a negative value matches a NULL column.
            FK_TERMO_ADITIVO_ATA = glfDados.FieldByName("FK_TERMO_ADITIVO_ATA").AsInteger
        End Get
        Set(ByVal parFK_TERMO_ADITIVO_ATA As Integer)
            glfDados.FieldByName("FK_TERMO_ADITIVO_ATA").AsInteger = parFK_TERMO_ADITIVO_ATA
        End Set
    End Property
    '***************************************************************************
    Public Function Inicializa(ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer, ByVal parcdTipoProcesso As Short, ByVal parCdTipoModalidade As Short, ByVal parnrLote As Short, ByVal parNrItem As Short, ByVal parcdFornecedor As Integer) As Boolean
        '-----------------------------------------------------------------------   
        'Inicializa - Função que inicializa Tabela
        '-----------------------------------------------------------------------   
        Dim mySQL As String = ""

        ' The seven arguments are all numeric, so they are joined to the WHERE clause as plain
        ' numbers. For example, year 2023, process 15, type 1, modality 2, lot 1, item 3 and
        ' supplier 40 give "WHERE dtAnoProcesso = 2023 AND nrProcesso = 15 ... AND cdFornecedor =
        ' 40".
        Try
            mySQL = vbNullString
            '-----------------------------------------------------------------------   
            mySQL = mySQL & "SELECT dtAnoProcesso"
            mySQL = mySQL & "     , nrProcesso"
            mySQL = mySQL & "     , cdTipoProcesso"
            mySQL = mySQL & "     , cdTipoModalidade"
            mySQL = mySQL & "     , nrLote"
            mySQL = mySQL & "     , nrItem"
            mySQL = mySQL & "     , cdFornecedor"
            mySQL = mySQL & "     , dtCancelamento"
            mySQL = mySQL & "     , qtItemCancelado"
            mySQL = mySQL & "     , vlCancelado"
            mySQL = mySQL & "     , dsMotivo"
            mySQL = mySQL & "     , FK_TABELA_PRECO_PROCESSO"
            mySQL = mySQL & "     , FK_TERMO_ADITIVO_ATA"
            mySQL = mySQL & "  FROM CANCELAMENTOVENCEDORLICITACAO"
            mySQL = mySQL & " WHERE dtAnoProcesso = " & pardtAnoProcesso
            mySQL = mySQL & "   AND nrProcesso = " & parNrProcesso
            mySQL = mySQL & "   AND cdTipoProcesso = " & parcdTipoProcesso
            mySQL = mySQL & "   AND cdTipoModalidade = " & parCdTipoModalidade
            mySQL = mySQL & "   AND nrLote = " & parnrLote
            mySQL = mySQL & "   AND nrItem = " & parNrItem
            mySQL = mySQL & "   AND cdFornecedor = " & parcdFornecedor

            ' If the load fails, the function returns False without adding a row, so EOF may still
            ' be True afterwards.
            If Not glfDados.LoadFromSQL(mySQL, SULibrary.modSUSQL.glbDataBaseODBC, 0, False) Then
                Inicializa = False
                Exit Function
            End If

            ' Returns True when at least one row matched, which means an existing record was
            ' found.
            Inicializa = (glfDados.Count > 0)

            ' When nothing matched, Insert adds an empty current row so the properties can be set
            ' and Grava can later save it. A caller cannot tell this case from a failed load by
            ' the return value alone.
            If Not Inicializa Then
                glfDados.Insert()
            End If
        Catch ex As Exception
            ' Err.Raise throws again with the source set to "Inicializa", so the caller gets an
            ' exception rather than a False result.
            Err.Raise(Err.Number, "Inicializa", Err.Description, Err.HelpFile, Err.HelpContext)
            Inicializa = False
        End Try
    End Function
    '***************************************************************************
    Public Function Grava(ByVal parMenu) As Boolean
        '-----------------------------------------------------------------------   
        'Grava - Função que grava Tabela
        '-----------------------------------------------------------------------   
        Dim myRec As VBLibrary.DAORecordset = Nothing
        ' This flag is set once by the existence check and used twice: to choose INSERT or UPDATE,
        ' and to choose the "Inc" or "Alt" prefix of the log text.
        Dim myInsert As Boolean
        Dim mySQL As String = ""

        Try
            '-----------------------------------------------------------------------   
            If EOF Then
                Grava = False
                Exit Function
            End If

            mySQL = vbNullString
            ' This existence check selects a constant by the same seven key columns that
            ' Inicializa uses, taking the values from the current row. It only needs to know
            ' whether any row matches.
            mySQL = mySQL & "SELECT TOP 1 1"
            mySQL = mySQL & "  FROM CANCELAMENTOVENCEDORLICITACAO"
            mySQL = mySQL & " WHERE" & " dtAnoProcesso = " & dtAnoProcesso
            mySQL = mySQL & "   AND" & " nrProcesso = " & nrProcesso
            mySQL = mySQL & "   AND" & " cdTipoProcesso = " & cdTipoProcesso
            mySQL = mySQL & "   AND" & " cdTipoModalidade = " & cdTipoModalidade
            mySQL = mySQL & "   AND" & " nrLote = " & nrLote
            mySQL = mySQL & "   AND" & " nrItem = " & nrItem
            mySQL = mySQL & "   AND" & " cdFornecedor = " & cdFornecedor

            ' If the check query fails, Grava returns False before anything is written.
            If Not SULibrary.modSUSQL.supConsultaSQL(mySQL, 0, SULibrary.modSUSQL.glbDataBaseODBC, myRec) Then
                Grava = False
                Exit Function
            End If

            ' EOF on the check result means no row has this key yet, so the row will be inserted.
            ' The recordset is closed before the write runs.
            myInsert = myRec.EOF
            myRec.Close()

            mySQL = vbNullString

            ' The column list and the VALUES list must stay in the same order. Both list the same
            ' thirteen columns, and each value is converted with the container type that matches
            ' its property.
            If myInsert Then
                mySQL = mySQL & "INSERT INTO CANCELAMENTOVENCEDORLICITACAO"
                mySQL = mySQL & "       ("
                mySQL = mySQL & "       dtAnoProcesso"
                mySQL = mySQL & "     , nrProcesso"
                mySQL = mySQL & "     , cdTipoProcesso"
                mySQL = mySQL & "     , cdTipoModalidade"
                mySQL = mySQL & "     , nrLote"
                mySQL = mySQL & "     , nrItem"
                mySQL = mySQL & "     , cdFornecedor"
                mySQL = mySQL & "     , dtCancelamento"
                mySQL = mySQL & "     , qtItemCancelado"
                mySQL = mySQL & "     , vlCancelado"
                mySQL = mySQL & "     , dsMotivo"
                mySQL = mySQL & "     , FK_TABELA_PRECO_PROCESSO"
                mySQL = mySQL & "     , FK_TERMO_ADITIVO_ATA"
                mySQL = mySQL & "       ) VALUES ("
                mySQL = mySQL & "       " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(dtAnoProcesso), SULibrary.enuContainerDataType.etInteger, False)
                mySQL = mySQL & "     , " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(nrProcesso), SULibrary.enuContainerDataType.etInteger, False)
                mySQL = mySQL & "     , " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(cdTipoProcesso), SULibrary.enuContainerDataType.etInteger, False)
                mySQL = mySQL & "     , " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(cdTipoModalidade), SULibrary.enuContainerDataType.etInteger, False)
                mySQL = mySQL & "     , " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(nrLote), SULibrary.enuContainerDataType.etInteger, False)
                mySQL = mySQL & "     , " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(nrItem), SULibrary.enuContainerDataType.etInteger, False)
                mySQL = mySQL & "     , " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(cdFornecedor), SULibrary.enuContainerDataType.etInteger, False)
                mySQL = mySQL & "     , " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(dtCancelamento), SULibrary.enuContainerDataType.etDate, False)
                mySQL = mySQL & "     , " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(qtItemCancelado), SULibrary.enuContainerDataType.etCurrency, False)
                mySQL = mySQL & "     , " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(vlCancelado), SULibrary.enuContainerDataType.etCurrency, False)
                mySQL = mySQL & "     , " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(dsMotivo), SULibrary.enuContainerDataType.etString, False)
                mySQL = mySQL & "     , " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(FK_TABELA_PRECO_PROCESSO), SULibrary.enuContainerDataType.etInteger, True)
                mySQL = mySQL & "     , " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(FK_TERMO_ADITIVO_ATA), SULibrary.enuContainerDataType.etInteger, True)
                mySQL = mySQL & "       )"
            Else
                ' The UPDATE rewrites the seven key columns with the same values its WHERE clause
                ' matches, so the row's key stays the same. Only the other six columns actually
                ' change.
                mySQL = mySQL & "UPDATE CANCELAMENTOVENCEDORLICITACAO"
                mySQL = mySQL & "   SET dtAnoProcesso = " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(dtAnoProcesso), SULibrary.enuContainerDataType.etInteger, False)
                mySQL = mySQL & "     , nrProcesso = " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(nrProcesso), SULibrary.enuContainerDataType.etInteger, False)
                mySQL = mySQL & "     , cdTipoProcesso = " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(cdTipoProcesso), SULibrary.enuContainerDataType.etInteger, False)
                mySQL = mySQL & "     , cdTipoModalidade = " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(cdTipoModalidade), SULibrary.enuContainerDataType.etInteger, False)
                mySQL = mySQL & "     , nrLote = " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(nrLote), SULibrary.enuContainerDataType.etInteger, False)
                mySQL = mySQL & "     , nrItem = " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(nrItem), SULibrary.enuContainerDataType.etInteger, False)
                mySQL = mySQL & "     , cdFornecedor = " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(cdFornecedor), SULibrary.enuContainerDataType.etInteger, False)
                mySQL = mySQL & "     , dtCancelamento = " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(dtCancelamento), SULibrary.enuContainerDataType.etDate, False)
                mySQL = mySQL & "     , qtItemCancelado = " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(qtItemCancelado), SULibrary.enuContainerDataType.etCurrency, False)
                mySQL = mySQL & "     , vlCancelado = " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(vlCancelado), SULibrary.enuContainerDataType.etCurrency, False)
                mySQL = mySQL & "     , dsMotivo = " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(dsMotivo), SULibrary.enuContainerDataType.etString, False)
                mySQL = mySQL & "     , FK_TABELA_PRECO_PROCESSO = " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(FK_TABELA_PRECO_PROCESSO), SULibrary.enuContainerDataType.etInteger, True)
                mySQL = mySQL & "     , FK_TERMO_ADITIVO_ATA = " & Global.AS.Comum.modXLIB.fugAjustaCampoSQL(VBLibrary.VB6SpecialMethods.ByVal6(FK_TERMO_ADITIVO_ATA), SULibrary.enuContainerDataType.etInteger, True)
                ' The WHERE values are joined as raw numbers without fugAjustaCampoSQL, the same
                ' way as in the existence check above.
                mySQL = mySQL & " WHERE" & " dtAnoProcesso = " & dtAnoProcesso
                mySQL = mySQL & "   AND" & " nrProcesso = " & nrProcesso
                mySQL = mySQL & "   AND" & " cdTipoProcesso = " & cdTipoProcesso
                mySQL = mySQL & "   AND" & " cdTipoModalidade = " & cdTipoModalidade
                mySQL = mySQL & "   AND" & " nrLote = " & nrLote
                mySQL = mySQL & "   AND" & " nrItem = " & nrItem
                mySQL = mySQL & "   AND" & " cdFornecedor = " & cdFornecedor
            End If

            ' If the INSERT or UPDATE fails, Grava returns False and no log entry is written.
            If Not SULibrary.modSUSQL.supExecutaSQL(mySQL, 0, Nothing) Then
                Grava = False
                Exit Function
            End If

            ' Logging happens only when a menu object is passed. A log failure makes Grava return
            ' False even though the row has already been written. Example log text: "Inc
            ' CANCELAMENTOVENCEDORLICITACAO - dtAnoProcesso = 2023; nrProcesso = 15; ...;
            ' cdFornecedor = 40".
            If Not parMenu Is Nothing Then
                If Not SULibrary.modSULIB.supLogAtualizacao(parMenu, (If(myInsert, "Inc", "Alt") & " CANCELAMENTOVENCEDORLICITACAO - dtAnoProcesso = " & dtAnoProcesso & "; nrProcesso = " & nrProcesso & "; cdTipoProcesso = " & cdTipoProcesso & "; cdTipoModalidade = " & cdTipoModalidade & "; nrLote = " & nrLote & "; nrItem = " & nrItem & "; cdFornecedor = " & cdFornecedor)) Then
                    Grava = False
                    Exit Function
                End If
            End If

            ' Reached only after the check, the write and any logging have all succeeded.
            Grava = True
        Catch ex As Exception
            ' As in Inicializa, the error is raised again with the source set to "Grava", so the
            ' caller gets an exception rather than False.
            Err.Raise(Err.Number, "Grava", Err.Description, Err.HelpFile, Err.HelpContext)
            Grava = False
        End Try
    End Function
    '***************************************************************************
    Public Function Exclui(ByVal parMenu) As Boolean
        '-----------------------------------------------------------------------   
        'Exclui - Função que exclui Tabela
        '-----------------------------------------------------------------------   
        Dim mySQL As String = ""

        Try
            '-----------------------------------------------------------------------   
            If EOF Then
                Exclui = False
                Exit Function
            End If

            mySQL = vbNullString
            ' The DELETE filters on the seven key columns and on FK_TERMO_ADITIVO_ATA. Grava
            ' matches rows without that extra filter, so a row whose FK_TERMO_ADITIVO_ATA differs
            ' from the current value is left in the table.
            mySQL = mySQL & "DELETE CANCELAMENTOVENCEDORLICITACAO"
            mySQL = mySQL & " WHERE" & " dtAnoProcesso = " & dtAnoProcesso
            mySQL = mySQL & "   AND" & " nrProcesso = " & nrProcesso
            mySQL = mySQL & "   AND" & " cdTipoProcesso = " & cdTipoProcesso
            mySQL = mySQL & "   AND" & " cdTipoModalidade = " & cdTipoModalidade
            mySQL = mySQL & "   AND" & " nrLote = " & nrLote
            mySQL = mySQL & "   AND" & " nrItem = " & nrItem
            mySQL = mySQL & "   AND" & " cdFornecedor = " & cdFornecedor
            ' For example, a value of 7 adds "AND FK_TERMO_ADITIVO_ATA = 7", while 0 adds "AND
            ' FK_TERMO_ADITIVO_ATA IS NULL".
            If FK_TERMO_ADITIVO_ATA > 0 Then
                mySQL = mySQL & "   AND FK_TERMO_ADITIVO_ATA = " & FK_TERMO_ADITIVO_ATA
            Else
                mySQL = mySQL & "   AND FK_TERMO_ADITIVO_ATA IS NULL"
            End If

            ' If the DELETE fails, the container row is kept and the function returns False.
            If Not SULibrary.modSUSQL.supExecutaSQL(mySQL, 0, Nothing) Then
                Exclui = False
                Exit Function
            End If

            ' The current row is removed from the container only after the table delete has
            ' succeeded, so the container and the table stay in step.
            glfDados.Delete()

            ' Logging is optional, as in Grava. The entry uses the "Exc" prefix and the same seven
            ' key values.
            If Not parMenu Is Nothing Then
                If Not SULibrary.modSULIB.supLogAtualizacao(parMenu, "Exc CANCELAMENTOVENCEDORLICITACAO - dtAnoProcesso = " & dtAnoProcesso & "; nrProcesso = " & nrProcesso & "; cdTipoProcesso = " & cdTipoProcesso & "; cdTipoModalidade = " & cdTipoModalidade & "; nrLote = " & nrLote & "; nrItem = " & nrItem & "; cdFornecedor = " & cdFornecedor) Then
                    Exclui = False
                    Exit Function
                End If
            End If

            ' Reached only after the delete and any logging have both succeeded.
            Exclui = True
        Catch ex As Exception
            ' The error is raised again with the source set to "Exclui", so the caller gets an
            ' exception rather than False.
            Err.Raise(Err.Number, "Exclui", Err.Description, Err.HelpFile, Err.HelpContext)
            Exclui = False
        End Try
    End Function
    '*************************************************************************** 
End Class
