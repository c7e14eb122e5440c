' Loads, edits and saves rows of the MOVIMENTOINTEGRACAOLCCP table through an in-memory
' clsContainer, and computes reserved totals over the rows loaded. Inicializa fills the container
' with every row of one process, and the typed properties then read or write the fields of
' whichever row is current. The Move methods and Index set that current row. Grava and Exclui act
' on the database using the current row's nine key columns, then write an audit log entry.
' ValorReservado, DataUltimaReserva and ExisteReservaRecurso only query the rows already loaded,
' so they give meaningful results only after a successful Inicializa.
Imports VBLibrary
Imports VBLibrary.VB6MsoTriState
Imports VBLibrary.VB6FileSystemAttribute
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6SpecialMethods
Imports SULibrary
Imports [AS].Comum
Imports SULibrary.modSUSQL
Imports [AS].GridPaginada
Imports System.ComponentModel
Imports Newtonsoft.Json


''' <summary>
''' Each instance holds a set of rows, and all field properties, saves and deletes refer to the row
''' at the container's current position.
''' </summary>
Public Class clsMOVIMENTOINTEGRACAOLCCP

    ''' <summary>
    ''' Shared by every member: Inicializa replaces its contents, the properties read and write its
    ''' current row, and the total and lookup functions filter over all of its rows.
    ''' </summary>
    Private glfDados As New clsContainer

    Public ReadOnly Property EOF() As Boolean
        Get
            EOF = glfDados.EOF
        End Get
    End Property

    ''' <summary>
    ''' Setting Index moves the current row directly, which changes which record every field
    ''' property, Grava and Exclui work on.
    ''' </summary>
    Public Property Index() As Integer
        Get
            Index = glfDados.Index
        End Get
        Set(ByVal Value As Integer)
            glfDados.index = Value
        End Set
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = glfDados.Count
        End Get
    End Property

    ''' <summary>
    ''' These navigation methods only move the container cursor, and EOF tells a caller looping with
    ''' MoveNext when it has passed the last row.
    ''' </summary>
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
    ''' Short properties read the field through AsInteger and narrow it on return, so the stored
    ''' value must lie between -32768 and 32767 or the conversion fails at run time.
    ''' </summary>
    Public Property cdUnidadeGestora() As Short
        Get
            cdUnidadeGestora = glfDados.FieldByName("cdUnidadeGestora").AsInteger
        End Get
        Set(ByVal Value As Short)
            glfDados.FieldByName("cdUnidadeGestora").AsInteger = Value
        End Set
    End Property

    Public Property idAtualizacao() As Short
        Get
            idAtualizacao = glfDados.FieldByName("idAtualizacao").AsInteger
        End Get
        Set(ByVal Value As Short)
            glfDados.FieldByName("idAtualizacao").AsInteger = Value
        End Set
    End Property

    Public Property dtMovimento() As Date
        Get
            dtMovimento = glfDados.FieldByName("dtMovimento").AsDate
        End Get
        Set(ByVal Value As Date)
            glfDados.FieldByName("dtMovimento").AsDate = Value
        End Set
    End Property

    Public Property dtAnoProcesso() As Short
        Get
            dtAnoProcesso = glfDados.FieldByName("dtAnoProcesso").AsInteger
        End Get
        Set(ByVal Value As Short)
            glfDados.FieldByName("dtAnoProcesso").AsInteger = Value
        End Set
    End Property

    Public Property cdTipoProcesso() As Short
        Get
            cdTipoProcesso = glfDados.FieldByName("cdTipoProcesso").AsInteger
        End Get
        Set(ByVal Value As Short)
            glfDados.FieldByName("cdTipoProcesso").AsInteger = Value
        End Set
    End Property

    Public Property NrProcesso() As Integer
        Get
            NrProcesso = glfDados.FieldByName("NrProcesso").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfDados.FieldByName("NrProcesso").AsInteger = Value
        End Set
    End Property

    Public Property cdDespesa() As Integer
        Get
            cdDespesa = glfDados.FieldByName("cdDespesa").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfDados.FieldByName("cdDespesa").AsInteger = Value
        End Set
    End Property

    Public Property idTipoLancamento() As Short
        Get
            idTipoLancamento = glfDados.FieldByName("idTipoLancamento").AsInteger
        End Get
        Set(ByVal Value As Short)
            glfDados.FieldByName("idTipoLancamento").AsInteger = Value
        End Set
    End Property

    ''' <summary>
    ''' The amount is kept through the container's currency accessor and exposed as Decimal, so it
    ''' carries no floating-point rounding.
    ''' </summary>
    Public Property vlMovimento() As Decimal
        Get
            vlMovimento = glfDados.FieldByName("vlMovimento").AsCurrency
        End Get
        Set(ByVal Value As Decimal)
            glfDados.FieldByName("vlMovimento").AsCurrency = Value
        End Set
    End Property

    Public Property cdFonteRecurso() As Integer
        Get
            cdFonteRecurso = glfDados.FieldByName("cdFonteRecurso").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfDados.FieldByName("cdFonteRecurso").AsInteger = Value
        End Set
    End Property

    Public Property cdAplicacao() As Integer
        Get
            cdAplicacao = glfDados.FieldByName("cdAplicacao").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfDados.FieldByName("cdAplicacao").AsInteger = Value
        End Set
    End Property

    Public Property nrReservaSaldoCP() As Integer
        Get
            nrReservaSaldoCP = glfDados.FieldByName("nrReservaSaldoCP").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfDados.FieldByName("nrReservaSaldoCP").AsInteger = Value
        End Set
    End Property

    Public Property dtAnoProcessoAdministrativo() As Short
        Get
            dtAnoProcessoAdministrativo = glfDados.FieldByName("dtAnoProcessoAdministrativo").AsInteger
        End Get
        Set(ByVal Value As Short)
            glfDados.FieldByName("dtAnoProcessoAdministrativo").AsInteger = Value
        End Set
    End Property

    Public Property nrProcessoAdministrativo() As Integer
        Get
            nrProcessoAdministrativo = glfDados.FieldByName("nrProcessoAdministrativo").AsInteger
        End Get
        Set(ByVal Value As Integer)
            glfDados.FieldByName("nrProcessoAdministrativo").AsInteger = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only because it is not a table column: Inicializa computes it as YEAR(dtMovimento), and
    ''' funMontaWhere filters on it for totals and dates.
    ''' </summary>
    Public ReadOnly Property dtAnoExercicio() As Short
        Get
            dtAnoExercicio = glfDados.FieldByName("dtAnoExercicio").AsInteger
        End Get
    End Property

    ''' <summary>
    ''' Returns True only when the query succeeds and finds at least one row, so both a load failure
    ''' and an empty result give False. For example, Inicializa(2023, 1, 45, , , 3011) filters on
    ''' the process year, type and number plus cdDespesa = 3011 only.
    ''' </summary>
    Public Function Inicializa(ByVal pardtAnoProcesso As Short, ByVal parcdTipoProcesso As Short,
                               ByVal parNrProcesso As Integer,
                               Optional ByVal parcdUnidadeGestora As Short = 0,
                               Optional ByVal pardtMovimento As Date = #12/30/1899#,
                               Optional ByVal parcdDespesa As Integer = 0,
                               Optional ByVal paridTipoLancamento As Short = 0,
                               Optional parnrReservaSaldoCP As Integer = 0) As Boolean
        On Error GoTo TrataErro

        Dim strSQL As String = ""

        ' The result starts False so that the early exit after a failed load reports failure.
        Inicializa = False
        strSQL = Nothing

        strSQL &= "SELECT cdUnidadeGestora"
        strSQL &= "     , idAtualizacao"
        strSQL &= "     , dtMovimento"
        strSQL &= "     , dtAnoProcesso"
        strSQL &= "     , cdTipoProcesso"
        strSQL &= "     , NrProcesso"
        strSQL &= "     , cdDespesa"
        strSQL &= "     , idTipoLancamento"
        strSQL &= "     , vlMovimento"
        strSQL &= "     , cdFonteRecurso"
        strSQL &= "     , cdAplicacao"
        strSQL &= "     , nrReservaSaldoCP"
        strSQL &= "     , dtAnoProcessoAdministrativo"
        strSQL &= "     , nrProcessoAdministrativo"
        ' The exercise year is derived in the query so that ValorReservado and DataUltimaReserva
        ' can filter the loaded rows by it without a table column of that name.
        strSQL &= "     , YEAR(dtMovimento) AS dtAnoExercicio"
        strSQL &= "  FROM MOVIMENTOINTEGRACAOLCCP"
        strSQL &= " WHERE dtAnoProcesso = " & pardtAnoProcesso
        ' The process-type condition is not a plain equality: the helper builds it from the year,
        ' the number and the type.
        strSQL &= "   AND " & funGetSQLTipoProcessoLicitatorioCP(pardtAnoProcesso, parNrProcesso, parcdTipoProcesso)
        strSQL &= "   AND NrProcesso = " & parNrProcesso
        ' Each optional filter is added only when its argument differs from its default, so zero
        ' (or the 12/30/1899 date) means "any value".
        If parcdUnidadeGestora <> 0 Then strSQL &= "   AND cdUnidadeGestora = " & parcdUnidadeGestora
        ' The date filter applies only to dates later than the default 12/30/1899.
        If pardtMovimento > #12/30/1899# Then strSQL &= "   AND dtMovimento = " & pardtMovimento
        If parcdDespesa <> 0 Then strSQL &= "   AND cdDespesa = " & parcdDespesa
        If paridTipoLancamento <> 0 Then strSQL &= "   AND idTipoLancamento = " & paridTipoLancamento
        If parnrReservaSaldoCP <> 0 Then strSQL &= "   AND nrReservaSaldoCP = " & parnrReservaSaldoCP

        ' The load replaces the container's rows, which resets what every property and total
        ' function sees.
        If glfDados.LoadFromSQL(strSQL, glbDataBaseODBC, 0, False) = False Then
            Exit Function
        End If

        ' Zero rows is not an error here, but it makes the function return False.
        Inicializa = (glfDados.Count > 0)

        Exit Function

TrataErro:
        ' The error is raised again with the method name as its source, so callers see where it
        ' happened, and the return value is left False.
        Err.Raise(Err.Number, "Inicializa", Err.Description, Err.HelpFile, Err.HelpContext)

    End Function

    ''' <summary>
    ''' Saves the current row as an insert or an update, decided by whether a row with the same nine
    ''' key values already exists. parMenu is passed only to the audit log. Returns False on any
    ''' failed SQL or log step.
    ''' </summary>
    Public Function Grava(ByVal parMenu) As Boolean
        On Error GoTo TrataErro

        Dim strSQL As String = ""

        Dim rst As DAORecordset
        Dim fInclusao As Boolean

        Grava = False
        strSQL = Nothing

        ' The existence probe needs no columns, so it selects a constant and stops at the first
        ' match.
        strSQL &= "SELECT TOP 1 1"
        strSQL &= "  FROM MOVIMENTOINTEGRACAOLCCP"
        strSQL &= " WHERE cdUnidadeGestora = " & cdUnidadeGestora
        strSQL &= "   AND idAtualizacao = " & idAtualizacao
        strSQL &= "   AND dtMovimento = " & dtMovimento
        strSQL &= "   AND dtAnoProcesso = " & dtAnoProcesso
        strSQL &= "   AND cdTipoProcesso = " & cdTipoProcesso
        strSQL &= "   AND NrProcesso = " & NrProcesso
        strSQL &= "   AND cdDespesa = " & cdDespesa
        strSQL &= "   AND idTipoLancamento = " & idTipoLancamento
        strSQL &= "   AND nrReservaSaldoCP = " & nrReservaSaldoCP

        If supConsultaSQL(strSQL, 0, glbDataBaseODBC, rst) = False Then
            Exit Function
        End If

        ' No matching row (EOF) means the key is new and an INSERT is needed. The recordset is
        ' closed at once because only this flag is used afterwards.
        fInclusao = rst.EOF
        rst.Close()

        strSQL = Nothing

        ' The VALUES and SET values go through fugAjustaCampoSQL with a type tag, which formats
        ' dates and currency differently from integers, while the WHERE values are appended
        ' directly.
        If fInclusao = True Then
            strSQL &= "INSERT INTO MOVIMENTOINTEGRACAOLCCP"
            strSQL &= "       ("
            strSQL &= "       cdUnidadeGestora"
            strSQL &= "     , idAtualizacao"
            strSQL &= "     , dtMovimento"
            strSQL &= "     , dtAnoProcesso"
            strSQL &= "     , cdTipoProcesso"
            strSQL &= "     , NrProcesso"
            strSQL &= "     , cdDespesa"
            strSQL &= "     , idTipoLancamento"
            strSQL &= "     , vlMovimento"
            strSQL &= "     , cdFonteRecurso"
            strSQL &= "     , cdAplicacao"
            strSQL &= "     , nrReservaSaldoCP"
            strSQL &= "     , dtAnoProcessoAdministrativo"
            strSQL &= "     , nrProcessoAdministrativo"
            strSQL &= "       ) VALUES ("
            strSQL &= "       " & fugAjustaCampoSQL(ByVal6(cdUnidadeGestora), enuContainerDataType.enuIntegerType, False)
            strSQL &= "     , " & fugAjustaCampoSQL(ByVal6(idAtualizacao), enuContainerDataType.enuIntegerType, False)
            strSQL &= "     , " & fugAjustaCampoSQL(ByVal6(dtMovimento), enuContainerDataType.enuDateType, False)
            strSQL &= "     , " & fugAjustaCampoSQL(ByVal6(dtAnoProcesso), enuContainerDataType.enuIntegerType, False)
            strSQL &= "     , " & fugAjustaCampoSQL(ByVal6(cdTipoProcesso), enuContainerDataType.enuIntegerType, False)
            strSQL &= "     , " & fugAjustaCampoSQL(ByVal6(NrProcesso), enuContainerDataType.enuIntegerType, False)
            strSQL &= "     , " & fugAjustaCampoSQL(ByVal6(cdDespesa), enuContainerDataType.enuIntegerType, False)
            strSQL &= "     , " & fugAjustaCampoSQL(ByVal6(idTipoLancamento), enuContainerDataType.enuIntegerType, False)
            strSQL &= "     , " & fugAjustaCampoSQL(ByVal6(vlMovimento), enuContainerDataType.enuCurrencyType, False)
            strSQL &= "     , " & fugAjustaCampoSQL(ByVal6(cdFonteRecurso), enuContainerDataType.enuIntegerType, False)
            strSQL &= "     , " & fugAjustaCampoSQL(ByVal6(cdAplicacao), enuContainerDataType.enuIntegerType, False)
            strSQL &= "     , " & fugAjustaCampoSQL(ByVal6(nrReservaSaldoCP), enuContainerDataType.enuIntegerType, False)
            strSQL &= "     , " & fugAjustaCampoSQL(ByVal6(dtAnoProcessoAdministrativo), enuContainerDataType.enuIntegerType, False)
            strSQL &= "     , " & fugAjustaCampoSQL(ByVal6(nrProcessoAdministrativo), enuContainerDataType.enuIntegerType, False)
            strSQL &= "       )"
        Else
            ' The SET list rewrites the key columns with the same values used in the WHERE, so in
            ' effect only vlMovimento, cdFonteRecurso, cdAplicacao and the two
            ' administrative-process fields change.
            strSQL &= "UPDATE MOVIMENTOINTEGRACAOLCCP"
            strSQL &= "   SET cdUnidadeGestora = " & fugAjustaCampoSQL(ByVal6(cdUnidadeGestora), enuContainerDataType.enuIntegerType, False)
            strSQL &= "     , idAtualizacao = " & fugAjustaCampoSQL(ByVal6(idAtualizacao), enuContainerDataType.enuIntegerType, False)
            strSQL &= "     , dtMovimento = " & fugAjustaCampoSQL(ByVal6(dtMovimento), enuContainerDataType.enuDateType, False)
            strSQL &= "     , dtAnoProcesso = " & fugAjustaCampoSQL(ByVal6(dtAnoProcesso), enuContainerDataType.enuIntegerType, False)
            strSQL &= "     , cdTipoProcesso = " & fugAjustaCampoSQL(ByVal6(cdTipoProcesso), enuContainerDataType.enuIntegerType, False)
            strSQL &= "     , NrProcesso = " & fugAjustaCampoSQL(ByVal6(NrProcesso), enuContainerDataType.enuIntegerType, False)
            strSQL &= "     , cdDespesa = " & fugAjustaCampoSQL(ByVal6(cdDespesa), enuContainerDataType.enuIntegerType, False)
            strSQL &= "     , idTipoLancamento = " & fugAjustaCampoSQL(ByVal6(idTipoLancamento), enuContainerDataType.enuIntegerType, False)
            strSQL &= "     , vlMovimento = " & fugAjustaCampoSQL(ByVal6(vlMovimento), enuContainerDataType.enuCurrencyType, False)
            strSQL &= "     , cdFonteRecurso = " & fugAjustaCampoSQL(ByVal6(cdFonteRecurso), enuContainerDataType.enuIntegerType, False)
            strSQL &= "     , cdAplicacao = " & fugAjustaCampoSQL(ByVal6(cdAplicacao), enuContainerDataType.enuIntegerType, False)
            strSQL &= "     , nrReservaSaldoCP = " & fugAjustaCampoSQL(ByVal6(nrReservaSaldoCP), enuContainerDataType.enuIntegerType, False)
            strSQL &= "     , dtAnoProcessoAdministrativo = " & fugAjustaCampoSQL(ByVal6(dtAnoProcessoAdministrativo), enuContainerDataType.enuIntegerType, False)
            strSQL &= "     , nrProcessoAdministrativo = " & fugAjustaCampoSQL(ByVal6(nrProcessoAdministrativo), enuContainerDataType.enuIntegerType, False)
            ' The WHERE repeats the nine key columns of the existence probe, so the update targets
            ' exactly the row that was found.
            strSQL &= " WHERE cdUnidadeGestora = " & cdUnidadeGestora
            strSQL &= "   AND idAtualizacao = " & idAtualizacao
            strSQL &= "   AND dtMovimento = " & dtMovimento
            strSQL &= "   AND dtAnoProcesso = " & dtAnoProcesso
            strSQL &= "   AND cdTipoProcesso = " & cdTipoProcesso
            strSQL &= "   AND NrProcesso = " & NrProcesso
            strSQL &= "   AND cdDespesa = " & cdDespesa
            strSQL &= "   AND idTipoLancamento = " & idTipoLancamento
            strSQL &= "   AND nrReservaSaldoCP = " & nrReservaSaldoCP
        End If

        ' The statement runs before the log is written, so a False returned later from the log
        ' step does not undo the insert or update.
        If supExecutaSQL(strSQL, 0, Nothing) = False Then
            Exit Function
        End If

        ' The log text starts with "Inc" for an insert or "Alt" for an update, followed by the
        ' nine key values, so each entry identifies the affected row.
        If supLogAtualizacao(parMenu, If(fInclusao, "Inc", "Alt") & " MOVIMENTOINTEGRACAOLCCP" _
                                       & " - cdUnidadeGestora = " & cdUnidadeGestora & "; idAtualizacao = " & idAtualizacao _
                                       & "; dtMovimento = " & dtMovimento & "; dtAnoProcesso = " & dtAnoProcesso _
                                       & "; cdTipoProcesso = " & cdTipoProcesso & "; NrProcesso = " & NrProcesso _
                                       & "; cdDespesa = " & cdDespesa & "; idTipoLancamento = " & idTipoLancamento _
                                       & "; nrReservaSaldoCP = " & nrReservaSaldoCP) = False Then

            Exit Function
        End If

        Grava = True

        Exit Function

TrataErro:
        Err.Raise(Err.Number, "Grava", Err.Description, Err.HelpFile, Err.HelpContext)

    End Function

    ''' <summary>
    ''' Deletes from the database the row matching the current row's nine key values, then logs it.
    ''' The row stays in the in-memory container, so totals computed afterwards still include it
    ''' until Inicializa is called again.
    ''' </summary>
    Public Function Exclui(ByVal parMenu) As Boolean
        On Error GoTo TrataErro

        Exclui = False

        If supExecutaSQL("DELETE MOVIMENTOINTEGRACAOLCCP" _
                       & " WHERE cdUnidadeGestora = " & cdUnidadeGestora _
                       & "   AND idAtualizacao = " & idAtualizacao _
                       & "   AND dtMovimento = " & dtMovimento _
                       & "   AND dtAnoProcesso = " & dtAnoProcesso _
                       & "   AND cdTipoProcesso = " & cdTipoProcesso _
                       & "   AND NrProcesso = " & NrProcesso _
                       & "   AND cdDespesa = " & cdDespesa _
                       & "   AND idTipoLancamento = " & idTipoLancamento _
                       & "   AND nrReservaSaldoCP = " & nrReservaSaldoCP, 0, Nothing) = False Then
            Exit Function
        End If

        ' The log runs only after a successful DELETE, and its "Exc" prefix marks a deletion.
        If supLogAtualizacao(parMenu, "Exc MOVIMENTOINTEGRACAOLCCP" _
                                       & " - cdUnidadeGestora = " & cdUnidadeGestora & "; idAtualizacao = " & idAtualizacao _
                                       & "; dtMovimento = " & dtMovimento & "; dtAnoProcesso = " & dtAnoProcesso _
                                       & "; cdTipoProcesso = " & cdTipoProcesso & "; NrProcesso = " & NrProcesso _
                                       & "; cdDespesa = " & cdDespesa & "; idTipoLancamento = " & idTipoLancamento _
                                       & "; nrReservaSaldoCP = " & nrReservaSaldoCP) = False Then
            Exit Function
        End If

        Exclui = True

        Exit Function

TrataErro:
        Err.Raise(Err.Number, "Exclui", Err.Description, Err.HelpFile, Err.HelpContext)

    End Function


    ''' <summary>
    ''' Calcula o valor total de reserva de crédito de um exercício financeiro, por ano de exercício,
    ''' por ano de processo, por tipo de processo ou por número de processo.
    ''' </summary>
    Public Function ValorReservado(ByVal parDtAnoExercicio As Short,
                                   Optional ByVal parFontesRecurso As String = Nothing) As Decimal
        On Error GoTo TrataErro

        Dim strFiltro As String = ""

        strFiltro = funMontaWhere(parDtAnoExercicio, parFontesRecurso)

        ' Net reservation is the sum for launch type 1 minus the sum for launch type 2 over the
        ' same filtered loaded rows. For example, type 1 rows of 1000 and 250 and one type 2 row
        ' of 300 give 950. Launch types other than 1 and 2 are ignored.
        ValorReservado = glfDados.SumWhere("vlMovimento", strFiltro & " AND idTipoLancamento = 1") -
                         glfDados.SumWhere("vlMovimento", strFiltro & " AND idTipoLancamento = 2")

        Exit Function

TrataErro:
        Err.Raise(Err.Number, "ValorReservado", Err.Description, Err.HelpFile, Err.HelpContext)

    End Function

    ''' <summary>
    ''' Builds a filter for the container, not SQL sent to the database, always starting with the
    ''' exercise year and adding an OR group of resource sources when a comma-separated list is
    ''' given.
    ''' </summary>
    Private Function funMontaWhere(ByVal parDtAnoExercicio As Short, ByVal parFontesRecurso As String) As String
        Dim strWhere As String = ""
        Dim arrFontesRecurso() As String
        Dim i As Int16

        ' The year comparison comes first so that callers can append " AND ..." clauses directly.
        strWhere = "dtAnoExercicio = " & parDtAnoExercicio

        'Tratativa para validar informação da(s) fonte(s) de recurso
        arrFontesRecurso = Split6(parFontesRecurso, ",", -1, CompareMethod.Binary)

        ' When the split yields no elements (upper bound -1), no source clause is added and all
        ' sources count.
        If UBound6(arrFontesRecurso, 1) <> -1 Then
            strWhere &= " AND ("

            ' The first element gets no leading OR. For example, year 2024 with "10,20" gives
            ' "dtAnoExercicio = 2024 AND ((cdFonteRecurso = 10) OR (cdFonteRecurso = 20))".
            For i = LBound6(arrFontesRecurso, 1) To UBound6(arrFontesRecurso, 1)
                If i <> LBound6(arrFontesRecurso, 1) Then
                    strWhere &= " OR "
                End If

                ' Each list item is inserted as written, so items must be numeric codes without
                ' extra text for the filter to be valid.
                strWhere &= "(cdFonteRecurso = " & arrFontesRecurso(i) & ")"
            Next

            strWhere &= ")"
        End If

        funMontaWhere = strWhere
    End Function

    ''' <summary>
    ''' Obtém a data correspondente à última reserva de crédito de um exercício financeiro, por ano de exercício,
    ''' por ano de processo, por tipo de processo ou por número de processo.
    ''' </summary>
    Public Function DataUltimaReserva(ByVal parDtAnoExercicio As Short,
                                     Optional ByVal parFontesRecurso As String = Nothing) As Date
        On Error GoTo TrataErro

        Dim strWhere As String = ""

        Dim clsContainerAux As New clsContainer

        ' 12/30/1899 is returned when no reservation row matches, the same sentinel Inicializa
        ' treats as "no date".
        DataUltimaReserva = #12/30/1899#

        strWhere = funMontaWhere(parDtAnoExercicio, parFontesRecurso) & " AND idTipoLancamento = 1"

        ' Only rows of launch type 1 in the requested year and sources are copied into a separate
        ' container, which leaves glfDados and its cursor untouched.
        clsContainerAux.LoadFromContainer(glfDados, strWhere, False)

        If clsContainerAux.Count > 0 Then
            ' The date is taken from the last copied row, which is the last match in the order the
            ' rows were loaded, not a row chosen by comparing dates.
            clsContainerAux.MoveLast()

            DataUltimaReserva = clsContainerAux.FieldByName("dtMovimento").AsDate
        End If

        Exit Function

TrataErro:
        Err.Raise(Err.Number, "DataUltimaReserva", Err.Description, Err.HelpFile, Err.HelpContext)

    End Function

    ''' <summary>
    ''' Searches the loaded rows for any with idAtualizacao = 1. Unlike the other methods it has no
    ''' error handler, so any failure reaches the caller unchanged.
    ''' </summary>
    Public Function ExisteReservaRecurso() As Boolean
        ExisteReservaRecurso = glfDados.LocateWhere("idAtualizacao = 1", True)
    End Function
End Class
