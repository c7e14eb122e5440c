' Keeps the responsible people linked to one EXECUCAOAUDESP parent key, loading each with its name
' from INTEGRANTE. Rows are edited in memory through a cursor. Grava then replaces the stored set:
' it deletes every row of the parent key and inserts the in-memory rows again. Because of this
' full rewrite there is no exclusion list, and in-memory deletions need no tracking. The two
' Retorna functions copy filtered subsets of the loaded rows into a caller's container.
Imports SULibrary
Imports [AS].Comum

Public Class clsExecucaoAudesp_Responsavel
    Private glfDados As New clsContainer
    '------------------------------------------
    Private glfFK_EXECUCAOAUDESP As Integer = 0

    Public Property Index() As Integer
        Get
            Index = glfDados.Index
        End Get
        Set(ByVal Value As Integer)
            glfDados.Index = Value
        End Set
    End Property

    Public ReadOnly Property EOF() As Boolean
        Get
            EOF = glfDados.EOF
        End Get
    End Property

    Public ReadOnly Property count() As Integer
        Get
            count = glfDados.Count
        End Get
    End Property

    Public Sub MoveFirst()
        Call glfDados.MoveFirst()
    End Sub

    Public Sub MoveLast()
        Call glfDados.MoveLast()
    End Sub

    Public Sub MoveNext()
        Call glfDados.MoveNext()
    End Sub

    Public Sub MovePrevious()
        Call glfDados.MovePrevious()
    End Sub

    Public Sub Insert()
        Call glfDados.Insert()
        glfDados.FieldByName("FK_EXECUCAOAUDESP").AsInteger = glfFK_EXECUCAOAUDESP
    End Sub

    Public Sub Delete()
        Call glfDados.Delete()
    End Sub

    ''' <summary>
    ''' Removes from memory every row whose IDRESPONSAVEL equals parID. The cursor advances only
    ''' when a row is kept. After a Delete, the row the cursor lands on is tested without moving.
    ''' </summary>
    Public Sub DeleteResponsaveis(ByVal parID As Int16)
        Call MoveFirst()
        While Not EOF
            If IDRESPONSAVEL = parID Then
                Call Delete()
            Else
                MoveNext()
            End If
        End While
    End Sub

    Public Function Inicializa(ByVal parFK_EXECUCAOAUDESP As Integer) As Boolean
        Dim mySQL As String

        Inicializa = FALSE

        glfFK_EXECUCAOAUDESP = parFK_EXECUCAOAUDESP

        mySQL = vbNullString
        mySQL = mySQL & vbCr & " SELECT ER.PKID"
        mySQL = mySQL & vbCr & " , ER.FK_EXECUCAOAUDESP"
        mySQL = mySQL & vbCr & " , ER.CD_RESPONSAVEL"
        mySQL = mySQL & vbCr & " , ER.IDRESPONSAVEL"
        mySQL = mySQL & vbCr & " , ER.IDRESPONSAVELTI"
        mySQL = mySQL & vbCr & " , I.NMINTEGRANTE AS NM_RESPONSAVEL"
        mySQL = mySQL & vbCr & " FROM EXECUCAOAUDESP_RESPONSAVEL AS ER"
        ' Because this is an inner join, responsible rows whose CD_RESPONSAVEL has no INTEGRANTE
        ' match are not loaded.
        mySQL = mySQL & vbCr & " INNER JOIN INTEGRANTE AS I ON I.CDINTEGRANTE = ER.CD_RESPONSAVEL"

        mySQL = mySQL & vbCr & " WHERE ER.FK_EXECUCAOAUDESP = " & glfFK_EXECUCAOAUDESP


        If glfDados.LoadFromSQL(mySQL) Then
            Inicializa = TRUE
        End If

    End Function

    ''' <summary>
    ''' The full delete runs before the inserts even if the delete fails, since EXCLUI's result is
    ''' not checked. New rows receive whatever PKID the table assigns. The PKIDs held in memory are
    ''' not written.
    ''' </summary>
    Public Function Grava(ByVal parFK_EXECUCAOAUDESP As Integer) As Boolean
        Dim mySQL As String

        Grava = FALSE

        glfFK_EXECUCAOAUDESP = parFK_EXECUCAOAUDESP

        ' Exclui todos os responsaveis
        Call EXCLUI(parFK_EXECUCAOAUDESP)

        Call MoveFirst()

        While Not EOF
            ' Rows with CD_RESPONSAVEL of zero or below are skipped, so they vanish from the table
            ' after the delete. NM_RESPONSAVEL is never written; it comes only from the join.
            If Me.CD_RESPONSAVEL > 0 Then
                ' Faz o insert
                mySQL = vbNullString
                mySQL = mySQL & vbCr & " INSERT INTO EXECUCAOAUDESP_RESPONSAVEL ("
                mySQL = mySQL & vbCr & "    FK_EXECUCAOAUDESP"
                mySQL = mySQL & vbCr & "  , CD_RESPONSAVEL"
                mySQL = mySQL & vbCr & "  , IDRESPONSAVEL"
                mySQL = mySQL & vbCr & "  , IDRESPONSAVELTI"
                mySQL = mySQL & vbCr & " ) VALUES ( "
                mySQL = mySQL & vbCr & " " & fugAjustaCampoSQL(parFK_EXECUCAOAUDESP, enuContainerDataType.cdtINTEGER, TRUE)
                mySQL = mySQL & vbCr & " ," & fugAjustaCampoSQL(Me.CD_RESPONSAVEL, enuContainerDataType.cdtINTEGER, TRUE)
                mySQL = mySQL & vbCr & " ," & fugAjustaCampoSQL(Me.IDRESPONSAVEL, enuContainerDataType.cdtINTEGER, TRUE)
                ' Me.IDRESPONSAVELTI is an Integer, so in practice the formatted value is the one
                ' inserted.
                mySQL = mySQL & vbCr & " ," & If(IsNull(Me.IDRESPONSAVELTI), "NULL", fugAjustaCampoSQL(Me.IDRESPONSAVELTI, enuContainerDataType.cdtINTEGER))
                mySQL = mySQL & vbCr & " )"

                ' On failure the function returns False with the earlier delete and inserts
                ' already executed.
                If Not supExecutaSQL(mySQL) Then Exit Function
            End If

            MoveNext()
        End While

        Grava = TRUE
    End Function

    ''' <summary>
    ''' With a positive parPKID it deletes that one row and ignores the parent key. Otherwise it
    ''' deletes every row of parFK_EXECUCAOAUDESP. Unlike the financial class, it never touches the
    ''' in-memory rows.
    ''' </summary>
    Public Function EXCLUI(ByVal parFK_EXECUCAOAUDESP As Integer, Optional ByVal parPKID As Integer = 0) As Boolean
        Dim mySQL As String

        EXCLUI = FALSE
        If parPKID > 0 Then
            mySQL = vbNullString
            mySQL = mySQL & vbCr & " DELETE FROM EXECUCAOAUDESP_RESPONSAVEL "
            mySQL = mySQL & vbCr & " WHERE PKID = " & parPKID

            If Not supExecutaSQL(mySQL) Then Exit Function
        Else
            mySQL = vbNullString
            mySQL = mySQL & vbCr & " DELETE FROM EXECUCAOAUDESP_RESPONSAVEL "
            mySQL = mySQL & vbCr & " WHERE FK_EXECUCAOAUDESP = " & parFK_EXECUCAOAUDESP

            If Not supExecutaSQL(mySQL) Then Exit Function
        End If

        EXCLUI = TRUE
    End Function

    ''' <summary>
    ''' Fills parDados with the loaded rows having IDRESPONSAVEL = 1 and the given key. For key 57
    ''' the filter is "IDRESPONSAVEL = 1 AND FK_EXECUCAOAUDESP = 57". Only rows already in memory
    ''' are searched.
    ''' </summary>
    Public Function RetornaResponsaveisRecebimento(ByVal parFK_EXECUCAOAUDESP As Integer, ByVal parDados As clsContainer) As Boolean
        parDados.LoadFromContainer(glfDados, "IDRESPONSAVEL = 1 AND FK_EXECUCAOAUDESP = " & parFK_EXECUCAOAUDESP)
    End Function

    ''' <summary>
    ''' Same as the previous function, but the filter selects rows with IDRESPONSAVEL = 2.
    ''' </summary>
    Public Function RetornaResponsaveisMedicao(ByVal parFK_EXECUCAOAUDESP As Integer, ByVal parDados As clsContainer) As Boolean
        parDados.LoadFromContainer(glfDados, "IDRESPONSAVEL = 2 AND FK_EXECUCAOAUDESP = " & parFK_EXECUCAOAUDESP)
    End Function

    ''' <summary>
    ''' Each property maps one column of the current row. Only CD_RESPONSAVEL, IDRESPONSAVEL and
    ''' IDRESPONSAVELTI reach the table through Grava.
    ''' </summary>
    Public Property PKID As Integer
        Get
            PKID = glfDados.FieldByName("PKID").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("PKID").AsInteger = value
        End Set
    End Property

    Public Property FK_EXECUCAOAUDESP As Integer
        Get
            FK_EXECUCAOAUDESP = glfDados.FieldByName("FK_EXECUCAOAUDESP").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("FK_EXECUCAOAUDESP").AsInteger = value
        End Set
    End Property

    Public Property CD_RESPONSAVEL As Integer
        Get
            CD_RESPONSAVEL = glfDados.FieldByName("CD_RESPONSAVEL").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("CD_RESPONSAVEL").AsInteger = value
        End Set
    End Property

    Public Property IDRESPONSAVEL As Integer
        Get
            IDRESPONSAVEL = glfDados.FieldByName("IDRESPONSAVEL").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("IDRESPONSAVEL").AsInteger = value
        End Set
    End Property

    Public Property IDRESPONSAVELTI As Integer
        Get
            IDRESPONSAVELTI = glfDados.FieldByName("IDRESPONSAVELTI").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("IDRESPONSAVELTI").AsInteger = value
        End Set
    End Property

    Public Property NM_RESPONSAVEL As String
        Get
            NM_RESPONSAVEL = glfDados.FieldByName("NM_RESPONSAVEL").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("NM_RESPONSAVEL").AsString = value
        End Set
    End Property

End Class
