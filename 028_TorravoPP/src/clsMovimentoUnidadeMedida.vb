' Stores one record of an item's unit-of-measure change in the MovimentoUnidadeMedida table and
' reads it back. Callers fill the properties, then call Grava, which takes a new key and inserts
' one row. InicializaPorItem loads the item's newest row into the same properties, and Exclui
' deletes rows by the current CdItem. Each method returns a Boolean and sends raised errors to
' supTrataErro, returning False in that case.
Imports SULibrary
Imports VBLibrary
Imports [AS].Comum.modXLIB

Public Class clsMovimentoUnidadeMedida

    ''' <summary>
    ''' Key of the row. Grava overwrites it with the value from funProcuraProximoMvt, so any value
    ''' assigned through ChMovimento before Grava is lost.
    ''' </summary>
    Private glfChMovimento As Integer
    Private glfInMovimentoAlteracao As Boolean
    Private glfCdItem As Integer
    Private glfDtMovimento As Date
    Private glfCdUnidadeMedida As Short
    Private glfInEstorno As Boolean
    Private glfDtEstorno As Date

    Private glfMenu As Object

    Public WriteOnly Property menu As Object
        Set(value As Object)
            glfMenu = value
        End Set
    End Property

    ''' <summary>
    ''' Only the key, the reversal flag and the reversal date get explicit starting values. When no
    ''' reversal date is set, Grava writes the fixed literal used here.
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

    Public Property CdUnidadeMedida() As Short
        Get
            Return glfCdUnidadeMedida
        End Get
        Set(ByVal vData As Short)
            glfCdUnidadeMedida = vData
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
    ''' Always inserts a new row and never updates one, so calling it twice stores two records.
    ''' </summary>
    Public Function Grava() As Boolean

        Grava = False

        ' The result is already False, so an error that jumps to erro still returns False.
        On Error GoTo erro

        ' Inclui o registro
        glfChMovimento = funProcuraProximoMvt("MovimentoUnidadeMedida", "chMovimento", False)

        ' Booleans go into the SQL as VB's string form of Boolean, and dates go through
        ' fugAjustaCampoSQL as date-time. The new key stays in the field even when this insert
        ' fails.
        If Not supExecutaSQL(" INSERT INTO MovimentoUnidadeMedida(" & _
                             " ChMovimento," & _
                             " InMovimentoAlteracao," & _
                             " CdItem," & _
                             " DtMovimento," & _
                             " CdUnidadeMedida," & _
                             " InEstorno," & _
                             " DtEstorno)" & _
                             " VALUES (" & _
                             glfChMovimento & "," & _
                             glfInMovimentoAlteracao & "," & _
                             glfCdItem & "," & _
                             fugAjustaCampoSQL(CStr(glfDtMovimento), enuContainerDataType.acSQLDataTime, False) & "," & _
                             CStr(glfCdUnidadeMedida) & "," & _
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

        ' Removes every row for the item, not just the one matching ChMovimento, and returns
        ' supExecutaSQL's own result.
        Exclui = supExecutaSQL("DELETE MovimentoUnidadeMedida WHERE cdItem = " & glfCdItem, 0, Nothing)
        Exit Function
erro:
        supTrataErro(Err, Nothing)
    End Function

    Public Function InicializaPorItem(pCdItem As Integer) As Boolean

        Dim rst As DAORecordset

        InicializaPorItem = False
        On Error GoTo erro

        ' TOP 1 with this ordering loads the row with the latest DtMovimento, and a tie goes to
        ' the higher key. For example, keys 7 and 9 on the same date load key 9.
        If Not supConsultaSQL(" SELECT TOP 1 ChMovimento," &
                              "              InMovimentoAlteracao," &
                              "              CdItem," &
                              "              DtMovimento," &
                              "              CdUnidadeMedida," &
                              "              InEstorno," &
                              "              DtEstorno" &
                              "         FROM MovimentoUnidadeMedida " &
                              "        WHERE cdItem = " & pCdItem & "" &
                              "        ORDER BY dtMovimento DESC, chMovimento DESC", 0, glbDataBaseODBC, rst) Then
            Exit Function
        End If

        ' With no rows for the item, the properties keep their earlier values and the result is
        ' still True. A caller therefore cannot tell "not found" from "loaded" by the return
        ' value.
        If rst.EOF = False Then
            Me.ChMovimento = rst("ChMovimento").Value
            Me.InMovimentoAlteracao = rst("InMovimentoAlteracao").Value
            Me.CdItem = rst("CdItem").Value
            CarregaDateToObject(Me.DtMovimento, rst("DtMovimento").Value)
            Me.CdUnidadeMedida = rst("CdUnidadeMedida").Value
            Me.InEstorno = rst("InEstorno").Value
            CarregaDateToObject(Me.DtEstorno, rst("DtEstorno").Value)
        End If

        InicializaPorItem = True
        Exit Function
erro:
        supTrataErro(Err, Nothing)
    End Function

End Class
