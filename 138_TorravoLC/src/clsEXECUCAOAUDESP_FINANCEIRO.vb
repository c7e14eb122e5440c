' Keeps the financial rows of one EXECUCAOAUDESP_FINANCEIRO parent key in memory, lets callers
' edit them through a cursor, and writes the changes back to the table. Inicializa must run first:
' it stores the parent key, loads the rows into glfDados and prepares glfDadosExclui to collect
' removed PKIDs. Insert and Remove only change memory. Grava then deletes the queued PKIDs,
' updates rows with a positive PKID and inserts the rest. It stops with False at the first
' statement supExecutaSQL does not accept.
Imports System.Data.SqlTypes
Imports Torravo.LC.modRotinas
Imports SULibrary
Imports [AS].Comum

Public Class clsEXECUCAOAUDESP_FINANCEIRO
    '   Declaraçao de Variaveis
    Private glfDados As New clsContainer
    ''' <summary>
    ''' PKIDs removed in memory, waiting for Grava to delete them from the table.
    ''' </summary>
    Private glfDadosExclui As New clsContainer
    '----------------------------------------------------
    Private glfFK_EXECUCAOAUDESP As Integer = 0

    Public Property Index() As Integer
        Get
            Return glfDados.Index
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

    ''' <summary>
    ''' Adds an empty row and gives it the current parent key. Its PKID is not set here, so Grava
    ''' treats the row as new unless a caller assigns a positive PKID.
    ''' </summary>
    Public Sub Insert()
        glfDados.Insert()
        glfDados.FieldByName("FK_EXECUCAOAUDESP").AsInteger = glfFK_EXECUCAOAUDESP
    End Sub

    ''' <summary>
    ''' A PKID not found in the loaded rows is ignored: nothing is queued and no row is deleted. It
    ''' relies on glfDadosExclui having a PKID field, which Inicializa provides.
    ''' </summary>
    Public Sub Remove(ByVal parPKID As Integer)
        If glfDados.Locate("PKID", parPKID) Then
            glfDadosExclui.Insert()
            glfDadosExclui.FieldByName("PKID").AsInteger = parPKID
            glfDados.Delete()
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when LoadFromSQL succeeds. The parent key is stored even on failure, so a
    ''' later Insert still stamps it.
    ''' </summary>
    Public Function Inicializa(ByVal parFK_EXECUCAOAUDESP As Integer) As Boolean
        Dim mySQL As String
        Inicializa = FALSE

        glfFK_EXECUCAOAUDESP = parFK_EXECUCAOAUDESP

        mySQL = vbNullString

        mySQL = mySQL & vbCr & " SELECT EF.PKID"
        mySQL = mySQL & vbCr & "   ,EF.FK_EXECUCAOAUDESP"
        mySQL = mySQL & vbCr & "   ,EF.DT_ANO_EMPENHO"
        mySQL = mySQL & vbCr & "   ,EF.NR_EMPENHO"
        mySQL = mySQL & vbCr & "   ,EF.CD_UNIDADE_GESTORA"
        mySQL = mySQL & vbCr & "   ,EF.NR_SEQ_LIQUIDACAO"
        mySQL = mySQL & vbCr & "   ,EF.DT_LIQUIDACAO"
        mySQL = mySQL & vbCr & "   ,EF.VL_LIQUIDACAO"
        mySQL = mySQL & vbCr & "   ,EF.DT_ANO_EMPENHOCP"
        mySQL = mySQL & vbCr & "   ,EF.NR_EMPENHOCP"
        mySQL = mySQL & vbCr & "   ,EF.VL_ESTORNO"
        mySQL = mySQL & vbCr & " FROM EXECUCAOAUDESP_FINANCEIRO EF"

        ' The key is an Integer, so the concatenated filter is always a plain number.
        mySQL = mySQL & vbCr & " WHERE EF.FK_EXECUCAOAUDESP = " & glfFK_EXECUCAOAUDESP

        If glfDados.LoadFromSQL(mySQL) Then
            ' Copies the field layout of the loaded rows, so Remove can write PKID into the
            ' exclusion container.
            glfDadosExclui.LoadFieldsFromContainer(glfDados)
            Inicializa = TRUE
        End If

    End Function

    ''' <summary>
    ''' Trace: rows 10 and 11 are loaded, Remove(11) is called, then Insert adds a row. Grava
    ''' deletes 11, updates 10 and inserts the new row under parFK_EXECUCAOAUDESP. Deletions run
    ''' first, so a removed PKID is never updated afterwards.
    ''' </summary>
    Public Function Grava(ByVal parFK_EXECUCAOAUDESP As Integer) As Boolean
        Dim mySQL As String = ""

        Grava = FALSE

        glfFK_EXECUCAOAUDESP = parFK_EXECUCAOAUDESP

        ' Primeiro exclui os registros removidos
        glfDadosExclui.MoveFirst()
        While glfDadosExclui.EOF = FALSE
            ' A positive PKID makes EXCLUI delete by PKID alone, so the -1 parent key is never
            ' used.
            EXCLUI(-1, glfDadosExclui.FieldByName("PKID").AsInteger)
            glfDadosExclui.MoveNext()
        End While

        ' Atualiza os registros existentes
        Call MoveFirst()

        While EOF = FALSE
            ' A positive PKID means the row already exists in the table. Zero or a negative value
            ' leads to an INSERT.
            If Me.PKID > 0 Then
                ' Se ja existir então atualiza
                mySQL = vbNullString

                mySQL = mySQL & vbCr & " UPDATE EXECUCAOAUDESP_FINANCEIRO"
                ' Each value is formatted by fugAjustaCampoSQL according to its container type.
                ' NR_EMPENHOCP goes as a string, DT_LIQUIDACAO as a date, and the VL_ columns as
                ' currency. The UPDATE leaves FK_EXECUCAOAUDESP unchanged.
                mySQL = mySQL & vbCr & " SET DT_ANO_EMPENHO = " & fugAjustaCampoSQL(Me.DT_ANO_EMPENHO, enuContainerDataType.cdtINTEGER)
                mySQL = mySQL & vbCr & "   ,NR_EMPENHO = " & fugAjustaCampoSQL(Me.NR_EMPENHO, enuContainerDataType.cdtINTEGER)
                mySQL = mySQL & vbCr & "   ,CD_UNIDADE_GESTORA = " & fugAjustaCampoSQL(Me.CD_UNIDADE_GESTORA, enuContainerDataType.cdtINTEGER)
                mySQL = mySQL & vbCr & "   ,NR_SEQ_LIQUIDACAO = " & fugAjustaCampoSQL(Me.NR_SEQ_LIQUIDACAO, enuContainerDataType.cdtINTEGER)
                mySQL = mySQL & vbCr & "   ,DT_LIQUIDACAO = " & fugAjustaCampoSQL(Me.DT_LIQUIDACAO, enuContainerDataType.cdtDATE)
                mySQL = mySQL & vbCr & "   ,VL_LIQUIDACAO = " & fugAjustaCampoSQL(Me.VL_LIQUIDACAO, enuContainerDataType.cdtCURRENCY)
                mySQL = mySQL & vbCr & "   ,DT_ANO_EMPENHOCP = " & fugAjustaCampoSQL(Me.DT_ANO_EMPENHOCP, enuContainerDataType.cdtINTEGER)
                mySQL = mySQL & vbCr & "   ,NR_EMPENHOCP = " & fugAjustaCampoSQL(Me.NR_EMPENHOCP, enuContainerDataType.cdtSTRING)
                mySQL = mySQL & vbCr & "   ,VL_ESTORNO = " & fugAjustaCampoSQL(Me.VL_ESTORNO, enuContainerDataType.cdtCURRENCY)

                mySQL = mySQL & vbCr & " WHERE PKID = " & Me.PKID
            Else
                ' Senao faz o insert
                mySQL = vbNullString
                mySQL = mySQL & vbCr & " INSERT INTO EXECUCAOAUDESP_FINANCEIRO ("
                mySQL = mySQL & vbCr & "    FK_EXECUCAOAUDESP"
                mySQL = mySQL & vbCr & "    ,DT_ANO_EMPENHO"
                mySQL = mySQL & vbCr & "    ,NR_EMPENHO"
                mySQL = mySQL & vbCr & "    ,CD_UNIDADE_GESTORA"
                mySQL = mySQL & vbCr & "    ,NR_SEQ_LIQUIDACAO"
                mySQL = mySQL & vbCr & "    ,DT_LIQUIDACAO"
                mySQL = mySQL & vbCr & "    ,VL_LIQUIDACAO"
                mySQL = mySQL & vbCr & "    ,DT_ANO_EMPENHOCP"
                mySQL = mySQL & vbCr & "    ,NR_EMPENHOCP"
                mySQL = mySQL & vbCr & "    ,VL_ESTORNO"
                mySQL = mySQL & vbCr & " ) VALUES ( "
                ' The parent key comes from the parameter, not from the row's FK_EXECUCAOAUDESP
                ' field.
                mySQL = mySQL & vbCr & " " & fugAjustaCampoSQL(parFK_EXECUCAOAUDESP, enuContainerDataType.cdtINTEGER, TRUE)
                mySQL = mySQL & vbCr & " ," & fugAjustaCampoSQL(Me.DT_ANO_EMPENHO, enuContainerDataType.cdtINTEGER)
                mySQL = mySQL & vbCr & " ," & fugAjustaCampoSQL(Me.NR_EMPENHO, enuContainerDataType.cdtINTEGER)
                mySQL = mySQL & vbCr & " ," & fugAjustaCampoSQL(Me.CD_UNIDADE_GESTORA, enuContainerDataType.cdtINTEGER)
                mySQL = mySQL & vbCr & " ," & fugAjustaCampoSQL(Me.NR_SEQ_LIQUIDACAO, enuContainerDataType.cdtINTEGER)
                mySQL = mySQL & vbCr & " ," & fugAjustaCampoSQL(Me.DT_LIQUIDACAO, enuContainerDataType.cdtDATE)
                mySQL = mySQL & vbCr & " ," & fugAjustaCampoSQL(Me.VL_LIQUIDACAO, enuContainerDataType.cdtCURRENCY)
                mySQL = mySQL & vbCr & " ," & fugAjustaCampoSQL(Me.DT_ANO_EMPENHOCP, enuContainerDataType.cdtINTEGER)
                mySQL = mySQL & vbCr & " ," & fugAjustaCampoSQL(Me.NR_EMPENHOCP, enuContainerDataType.cdtSTRING)
                mySQL = mySQL & vbCr & " ," & fugAjustaCampoSQL(Me.VL_ESTORNO, enuContainerDataType.cdtCURRENCY)
                mySQL = mySQL & vbCr & " )"
            End If

            ' On failure the function returns False with the cursor still on the failing row.
            ' Statements already executed in this call are not undone here.
            If Not supExecutaSQL(mySQL) Then Exit Function

            MoveNext()
        End While

        Grava = TRUE
    End Function

    ''' <summary>
    ''' With a positive parPKID it deletes that one row and ignores the parent key. Otherwise it
    ''' deletes every row of parFK_EXECUCAOAUDESP. The in-memory rows are cleared only when the
    ''' cursor is not at EOF.
    ''' </summary>
    Public Function EXCLUI(ByVal parFK_EXECUCAOAUDESP As Integer, Optional ByVal parPKID As Integer = 0) As Boolean
        Dim mySQL As String

        EXCLUI = FALSE
        If parPKID > 0 Then
            mySQL = vbNullString
            mySQL = mySQL & vbCr & " DELETE FROM EXECUCAOAUDESP_FINANCEIRO "
            mySQL = mySQL & vbCr & " WHERE PKID = " & parPKID

            If Not supExecutaSQL(mySQL) Then Exit Function
        Else
            mySQL = vbNullString
            mySQL = mySQL & vbCr & " DELETE FROM EXECUCAOAUDESP_FINANCEIRO "
            mySQL = mySQL & vbCr & " WHERE FK_EXECUCAOAUDESP = " & parFK_EXECUCAOAUDESP

            If Not supExecutaSQL(mySQL) Then Exit Function

            If Not Me.EOF Then
                glfDados.DeleteAll()
            End If
        End If

        EXCLUI = TRUE
    End Function

    ''' <summary>
    ''' Each property maps one column of the current row with the container accessor matching its
    ''' type. The values persist only through Grava.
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

    Public Property DT_ANO_EMPENHO As Integer
        Get
            DT_ANO_EMPENHO = glfDados.FieldByName("DT_ANO_EMPENHO").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("DT_ANO_EMPENHO").AsInteger = value
        End Set
    End Property

    Public Property NR_EMPENHO As Integer
        Get
            NR_EMPENHO = glfDados.FieldByName("NR_EMPENHO").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("NR_EMPENHO").AsInteger = value
        End Set
    End Property

    Public Property CD_UNIDADE_GESTORA As Integer
        Get
            CD_UNIDADE_GESTORA = glfDados.FieldByName("CD_UNIDADE_GESTORA").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("CD_UNIDADE_GESTORA").AsInteger = value
        End Set
    End Property

    Public Property NR_SEQ_LIQUIDACAO As Integer
        Get
            NR_SEQ_LIQUIDACAO = glfDados.FieldByName("NR_SEQ_LIQUIDACAO").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("NR_SEQ_LIQUIDACAO").AsInteger = value
        End Set
    End Property

    Public Property DT_LIQUIDACAO As Date
        Get
            DT_LIQUIDACAO = glfDados.FieldByName("DT_LIQUIDACAO").AsDate
        End Get
        Set(value As Date)
            glfDados.FieldByName("DT_LIQUIDACAO").AsDate = value
        End Set
    End Property

    Public Property VL_LIQUIDACAO As Decimal
        Get
            VL_LIQUIDACAO = glfDados.FieldByName("VL_LIQUIDACAO").AsCurrency
        End Get
        Set(value As Decimal)
            glfDados.FieldByName("VL_LIQUIDACAO").AsCurrency = value
        End Set
    End Property

    Public Property NR_EMPENHOCP As String
        Get
            NR_EMPENHOCP = glfDados.FieldByName("NR_EMPENHOCP").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("NR_EMPENHOCP").AsString = value
        End Set
    End Property

    Public Property DT_ANO_EMPENHOCP As Integer
        Get
            DT_ANO_EMPENHOCP = glfDados.FieldByName("DT_ANO_EMPENHOCP").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("DT_ANO_EMPENHOCP").AsInteger = value
        End Set
    End Property

    Public Property VL_ESTORNO As Decimal
        Get
            VL_ESTORNO = glfDados.FieldByName("VL_ESTORNO").AsCurrency
        End Get
        Set(value As Decimal)
            glfDados.FieldByName("VL_ESTORNO").AsCurrency = value
        End Set
    End Property

End Class
