' Keeps the useful-life history of an item in the MOVIMENTOVIDAUTIL table. A caller sets the
' properties and calls Grava, which obtains a new key and inserts them as one row.
' InicializaPorItem copies the item's latest row back into those properties, and Exclui deletes by
' CdItem. All three return False when a raised error is routed to supTrataErro.
Imports SULibrary
Imports VBLibrary
Imports [AS].Comum.modXLIB

Public Class clsMovimentoVidaUtil

    ''' <summary>
    ''' Key of the row, filled by Grava from funProcuraProximoMvt. Whatever was set here before
    ''' Grava is discarded.
    ''' </summary>
    Private glfChMovimento As Integer
    Private glfInMovimentoAlteracao As Boolean
    Private glfCdItem As Integer
    Private glfDtMovimento As Date
    Private glfVidaUtil As Double
    Private glfInEstorno As Boolean
    Private glfDtEstorno As Date

    Private glfMenu As Object

    Public WriteOnly Property menu As Object
        Set(value As Object)
            glfMenu = value
        End Set
    End Property

    ''' <summary>
    ''' Only the key, reversal flag and reversal date are initialised explicitly. The reversal
    ''' date's fixed literal is what Grava stores when DtEstorno is never assigned.
    ''' </summary>
    Public Sub New()
        glfChMovimento = 0
        glfInEstorno = False
        glfDtEstorno = #12/30/1899#
    End Sub

    Public Property ChMovimento() As Integer
        Get
            Return glfChMovimento
        End Get
        Set(ByVal vData As Integer)
            glfChMovimento = vData
        End Set
    End Property

    Public Property InMovimentoAlteracao() As Boolean
        Get
            Return glfInMovimentoAlteracao
        End Get
        Set(ByVal vData As Boolean)
            glfInMovimentoAlteracao = vData
        End Set
    End Property

    Public Property CdItem() As Integer
        Get
            Return glfCdItem
        End Get
        Set(ByVal vData As Integer)
            glfCdItem = vData
        End Set
    End Property

    Public Property DtMovimento() As Date
        Get
            Return glfDtMovimento
        End Get
        Set(ByVal vData As Date)
            glfDtMovimento = vData
        End Set
    End Property

    Public Property VidaUtil() As Double
        Get
            Return glfVidaUtil
        End Get
        Set(ByVal vData As Double)
            glfVidaUtil = vData
        End Set
    End Property

    Public Property InEstorno() As Boolean
        Get
            Return glfInEstorno
        End Get
        Set(ByVal vData As Boolean)
            glfInEstorno = vData
        End Set
    End Property

    Public Property DtEstorno() As Date
        Get
            Return glfDtEstorno
        End Get
        Set(ByVal vData As Date)
            glfDtEstorno = vData
        End Set
    End Property

    ''' <summary>
    ''' Insert-only: each call creates another record for the item.
    ''' </summary>
    Public Function Grava() As Boolean

        Grava = False

        ' The result is False before error handling starts, so any error ending at erro returns
        ' False.
        On Error GoTo erro

        ' Inclui o registro
        glfChMovimento = funProcuraProximoMvt("MOVIMENTOVIDAUTIL", "chMovimento", False)

        ' VidaUtil is passed through fugAjustaCampoSQL with the currency type, as VlResidual is in
        ' the residual-value class. Booleans appear as VB's Boolean text. The key obtained above
        ' is kept in the field whether or not the insert succeeds.
        If Not supExecutaSQL(" INSERT INTO MOVIMENTOVIDAUTIL(" & _
                             " ChMovimento," & _
                             " InMovimentoAlteracao," & _
                             " CdItem," & _
                             " DtMovimento," & _
                             " VidaUtil," & _
                             " InEstorno," & _
                             " DtEstorno)" & _
                             " VALUES (" & _
                             glfChMovimento & "," & _
                             glfInMovimentoAlteracao & "," & _
                             glfCdItem & "," & _
                             fugAjustaCampoSQL(CStr(glfDtMovimento), enuContainerDataType.acSQLDataTime, False) & "," & _
                             fugAjustaCampoSQL(CStr(glfVidaUtil), enuContainerDataType.acSQLCurrency, False) & "," & _
                             glfInEstorno & "," & _
                             fugAjustaCampoSQL(CStr(glfDtEstorno), enuContainerDataType.acSQLDataTime, False) & ")", 0, Nothing) Then
            Exit Function
        End If

        Grava = True
        Exit Function
erro:
        supTrataErro(Err, Nothing)
    End Function

    Public Function Exclui() As Boolean

        Exclui = False
        On Error GoTo erro

        ' Removes every row of the item, not only the current ChMovimento, and returns
        ' supExecutaSQL's result.
        Exclui = supExecutaSQL("DELETE MOVIMENTOVIDAUTIL WHERE cdItem = " & glfCdItem, 0, Nothing)
        Exit Function
erro:
        supTrataErro(Err, Nothing)
    End Function

    Public Function InicializaPorItem(pCdItem As Integer) As Boolean

        Dim rst As DAORecordset

        InicializaPorItem = False
        On Error GoTo erro

        ' The single row returned has the latest DtMovimento, and on equal dates the larger key
        ' wins. Keys 10 and 12 on one date load 12.
        If Not supConsultaSQL(" SELECT TOP 1 ChMovimento," &
                              "              InMovimentoAlteracao," &
                              "              CdItem," &
                              "              DtMovimento," &
                              "              VidaUtil," &
                              "              InEstorno," &
                              "              DtEstorno" &
                              "         FROM MOVIMENTOVIDAUTIL " &
                              "        WHERE cdItem = " & pCdItem & "" &
                              "        ORDER BY dtMovimento DESC, chMovimento DESC", 0, glbDataBaseODBC, rst) Then
            Exit Function
        End If

        ' When no row exists, nothing is copied and the result is still True, so earlier property
        ' values remain.
        If rst.EOF = False Then
            Me.ChMovimento = rst("ChMovimento").Value
            Me.InMovimentoAlteracao = rst("InMovimentoAlteracao").Value
            Me.CdItem = rst("CdItem").Value
            CarregaDateToObject(Me.DtMovimento, rst("DtMovimento").Value)
            ' The stored useful life is converted with CDbl into the Double property.
            Me.VidaUtil = CDbl(rst("VidaUtil").Value)
            Me.InEstorno = rst("InEstorno").Value
            CarregaDateToObject(Me.DtEstorno, rst("DtEstorno").Value)
        End If

        InicializaPorItem = True
        Exit Function
erro:
        supTrataErro(Err, Nothing)
    End Function

End Class
