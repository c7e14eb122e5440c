' Keeps the publication-vehicle rows of one process in memory and saves the per-row flag
' FL_ATOSOFICIAIS to PROCESSOAUDESP_VEICULOS. Inicializa builds the rows from the set returned by
' fugMontaSQLDivulgacaoSP and attaches any saved row that matches on process, supplier, date and
' vehicle type. The container, deletion queue, Grava and Exclui follow the same pattern as the
' funding-source class: UPDATE or INSERT per row, DELETE per queued row, then a reload after
' inserts. Exclui can limit its table-wide delete to one vehicle type.
Imports [AS].Comum.modXLIB
Imports SULibrary

Public Class clsProcessoAudesp_Veiculos

    ''' <summary>
    ''' Holds the joined rows. Some columns come only from the derived set, so not every column is
    ''' stored in PROCESSOAUDESP_VEICULOS.
    ''' </summary>
    Private glfDados As New clsContainer
    Private glfFK_ProcessoAudesp As Integer = 0
    ''' <summary>
    ''' Copies of removed rows with a positive PKID. Grava issues a DELETE for each of them and then
    ''' empties this container.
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

    Public ReadOnly Property Count As Integer
        Get
            Count = glfDados.Count
        End Get
    End Property

    Public Sub Insert()
        glfDados.Insert()
        glfDados.FieldByName("FK_PROCESSOAUDESP").AsInteger = glfFK_ProcessoAudesp
    End Sub

    Public Sub Delete()
        ' Rows without a saved counterpart have no positive PKID, so deleting them only hides them
        ' until the next Inicializa rebuilds them from the derived set.
        If Me.PKID > 0 Then
            glfItensExcluidos.Insert()
            glfItensExcluidos.LoadRecordFromContainer(glfDados)
        End If
        glfDados.Delete()
    End Sub

    Public Sub DeleteAll()
        ' The filter keeps only saved rows (PKID above 0) for deletion in the table. Unsaved rows
        ' are discarded.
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

    Public Property CD_FORNECEDOR As Integer
        Get
            CD_FORNECEDOR = glfDados.FieldByName("CD_FORNECEDOR").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("CD_FORNECEDOR").AsInteger = value
        End Set
    End Property

    Public Property DT_PUBLICACAO As Date
        Get
            Return glfDados.FieldByName("DT_PUBLICACAO").AsDate
        End Get
        Set(value As Date)
            glfDados.FieldByName("DT_PUBLICACAO").AsDate = value
        End Set
    End Property

    Public Property CD_TPVEICULO As Int16
        Get
            CD_TPVEICULO = glfDados.FieldByName("CD_TPVEICULO").AsInteger
        End Get
        Set(ByVal Value As Int16)
            glfDados.FieldByName("CD_TPVEICULO").AsInteger = Value
        End Set
    End Property

    ''' <summary>
    ''' Comes only from the derived set D. Grava never writes it, so changes made through this
    ''' setter are lost on reload.
    ''' </summary>
    Public Property FORNECEDOR_OBRIGATORIO As String
        Get
            FORNECEDOR_OBRIGATORIO = glfDados.FieldByName("FORNECEDOR_OBRIGATORIO").AsString
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("FORNECEDOR_OBRIGATORIO").AsString = Value
        End Set
    End Property

    Public Property FL_ATOSOFICIAIS As String
        Get
            FL_ATOSOFICIAIS = glfDados.FieldByName("FL_ATOSOFICIAIS").AsString
        End Get
        Set(ByVal Value As String)
            glfDados.FieldByName("FL_ATOSOFICIAIS").AsString = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only text from the derived set. It is not stored by Grava.
    ''' </summary>
    Public ReadOnly Property Descricao As String
        Get
            Descricao = glfDados.FieldByName("Descricao").AsString
        End Get
    End Property

#End Region

#Region "Métodos"

    ''' <summary>
    ''' When parFK_PROCESSOAUDESP is nonzero it alone selects the process. Otherwise the year, type
    ''' and number select it, so either form of identification is enough.
    ''' </summary>
    Public Function Inicializa(pardtAnoProcesso As Int16, parcdTipoProcesso As Int16, parNrProcesso As Integer, parFK_PROCESSOAUDESP As Integer) As Boolean

        Dim strSQL As String = Nothing

        Inicializa = False

        glfFK_ProcessoAudesp = parFK_PROCESSOAUDESP

        strSQL += "SELECT V.PKID,"
        strSQL += "       V.FK_PROCESSOAUDESP,"
        strSQL += "       D.CD_FORNECEDOR,"
        strSQL += "       D.DT_PUBLICACAO,"
        strSQL += "       D.CD_TPVEICULO,"
        strSQL += "       D.FORNECEDOR_OBRIGATORIO,"
        ' A saved flag wins. Otherwise the flag defaults from the vehicle type: an unsaved row
        ' with CD_TPVEICULO 2 reads 'S', and one with 5 reads 'N'.
        strSQL += "       COALESCE(V.FL_ATOSOFICIAIS, CASE WHEN D.CD_TPVEICULO IN (1, 2, 7) THEN 'S' ELSE 'N' END) AS FL_ATOSOFICIAIS,"
        strSQL += "       D.Descricao"
        ' The derived set supplies the candidate rows, and both LEFT JOINs keep them even when no
        ' process row or saved vehicle row exists.
        strSQL += "  FROM (" & fugMontaSQLDivulgacaoSP() & ") AS D"
        strSQL += "  LEFT JOIN PROCESSOAUDESP P"
        strSQL += "    ON P.DT_ANO_PROCESSO = D.dtAnoProcesso"
        strSQL += "   AND P.CD_TIPO_PROCESSO = D.cdTipoProcesso"
        strSQL += "   AND P.NR_PROCESSO = D.nrProcesso"
        strSQL += "  LEFT JOIN PROCESSOAUDESP_VEICULOS V"
        strSQL += "    ON V.FK_PROCESSOAUDESP = P.PKID"
        ' A null supplier on either side is compared as 0, so a row without a supplier still
        ' matches its saved counterpart.
        strSQL += "   AND COALESCE(V.CD_FORNECEDOR, 0) = COALESCE(D.CD_FORNECEDOR, 0)"
        strSQL += "   AND V.DT_PUBLICACAO = D.DT_PUBLICACAO"
        strSQL += "   AND V.CD_TPVEICULO = D.CD_TPVEICULO"

        ' For an Integer, Nothing means 0. Inicializa(0, 0, 0, 15) filters on P.PKID = 15, which
        ' drops derived rows with no matching process row.
        If parFK_PROCESSOAUDESP <> Nothing Then
            strSQL += " WHERE P.PKID = " & parFK_PROCESSOAUDESP
        Else
            strSQL += " WHERE D.dtAnoProcesso = " & pardtAnoProcesso
            strSQL += "   AND D.cdTipoProcesso = " & parcdTipoProcesso
            strSQL += "   AND D.nrProcesso = " & parNrProcesso
        End If

        If glfDados.LoadFromSQL(strSQL, Nothing, 0, False) Then
            glfItensExcluidos.DeleteAll()
            Inicializa = True
        End If

        Return Inicializa

    End Function

    ''' <summary>
    ''' Works like the funding-source Grava. The FK field of each row is ignored in favour of the
    ''' parameter.
    ''' </summary>
    Public Function Grava(parFK_PROCESSOAUDESP As Integer) As Boolean

        Dim strSQL As String = ""
        Dim flInsert As Boolean = False

        Grava = False

        glfFK_ProcessoAudesp = parFK_PROCESSOAUDESP

        'Inclui ou atualiza os registros
        MoveFirst()
        While Not EOF
            strSQL = Nothing
            ' PKID above 0 means a saved row. Rows from the derived set with no saved match are
            ' inserted.
            If Me.PKID > 0 Then
                strSQL += "UPDATE PROCESSOAUDESP_VEICULOS"
                strSQL += "   SET FK_PROCESSOAUDESP = " & fugAjustaCampoSQL(parFK_PROCESSOAUDESP, enuContainerDataType.dtInteger, False)
                strSQL += "     , CD_FORNECEDOR = " & fugAjustaCampoSQL(Me.CD_FORNECEDOR, enuContainerDataType.dtInteger, False)
                strSQL += "     , DT_PUBLICACAO = " & fugAjustaCampoSQL(Me.DT_PUBLICACAO, enuContainerDataType.dtDate, False)
                strSQL += "     , CD_TPVEICULO = " & fugAjustaCampoSQL(Me.CD_TPVEICULO, enuContainerDataType.dtInteger, False)
                ' Only these columns are stored. The supplier requirement and Descricao are always
                ' recomputed from the derived set.
                strSQL += "     , FL_ATOSOFICIAIS = " & fugAjustaCampoSQL(Me.FL_ATOSOFICIAIS, enuContainerDataType.dtString, False)
                strSQL += " WHERE PKID = " & Me.PKID
            Else
                flInsert = True
                strSQL += "INSERT INTO PROCESSOAUDESP_VEICULOS"
                strSQL += "      (FK_PROCESSOAUDESP,"
                strSQL += "       CD_FORNECEDOR,"
                strSQL += "       DT_PUBLICACAO,"
                strSQL += "       CD_TPVEICULO,"
                strSQL += "       FL_ATOSOFICIAIS)"
                strSQL += " VALUES ("
                strSQL += "         " & fugAjustaCampoSQL(parFK_PROCESSOAUDESP, enuContainerDataType.dtInteger, False)
                strSQL += "       , " & fugAjustaCampoSQL(Me.CD_FORNECEDOR, enuContainerDataType.dtInteger, False)
                strSQL += "       , " & fugAjustaCampoSQL(Me.DT_PUBLICACAO, enuContainerDataType.dtDate, False)
                strSQL += "       , " & fugAjustaCampoSQL(Me.CD_TPVEICULO, enuContainerDataType.dtInteger, False)
                strSQL += "       , " & fugAjustaCampoSQL(Me.FL_ATOSOFICIAIS, enuContainerDataType.dtString, False)
                strSQL += "       )"
            End If
            ' Stops at the first failed statement and returns False. Earlier statements remain
            ' applied, and the deletion queue is untouched.
            If Not supExecutaSQL(strSQL, 0, Nothing) Then Exit Function
            MoveNext()
        End While

        'Exclui os registros
        glfItensExcluidos.MoveFirst()
        ' Runs only after every update and insert has succeeded.
        While Not glfItensExcluidos.EOF
            strSQL = Nothing
            strSQL += "DELETE"
            strSQL += "  FROM PROCESSOAUDESP_VEICULOS"
            strSQL += " WHERE PKID = " & glfItensExcluidos.FieldByName("PKID").AsInteger
            If Not supExecutaSQL(strSQL, 0, Nothing) Then Exit Function
            glfItensExcluidos.MoveNext()
        End While

        'Recarrega dados cfe. o BD
        If flInsert Then Call Inicializa(Nothing, Nothing, Nothing, parFK_PROCESSOAUDESP)
        ' The reload just above passes only the process key, taking the P.PKID branch of
        ' Inicializa, so new rows receive their PKID.
        glfItensExcluidos.DeleteAll()

        Grava = True

    End Function

    ''' <summary>
    ''' Deletes directly in the table without touching the rows in memory.
    ''' </summary>
    Public Function Exclui(ByVal parFK_PROCESSOAUDESP As Integer, _
                           Optional parCD_TPVEICULO As Int16 = 0) As Boolean

        Dim strSQL As String = Nothing

        Exclui = False

        strSQL += "DELETE PROCESSOAUDESP_VEICULOS"
        strSQL += " WHERE FK_PROCESSOAUDESP = " & parFK_PROCESSOAUDESP
        ' A value of 0 keeps the delete to the process alone. For example, passing 7 removes only
        ' that process's rows with CD_TPVEICULO 7.
        If parCD_TPVEICULO > 0 Then strSQL += " AND CD_TPVEICULO = " & parCD_TPVEICULO
        If supExecutaSQL(strSQL, 0, Nothing) Then
            Exclui = True
        End If

    End Function

#End Region

End Class
