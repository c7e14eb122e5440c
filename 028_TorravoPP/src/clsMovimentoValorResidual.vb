' Records a residual-value change for an item in the MovimentoVlResidual table, whose name differs
' from the class name. The properties carry the record. Grava takes a new key and inserts one row
' from them, and InicializaPorItem refills them from the item's most recent row. Exclui deletes by
' CdItem. Raised errors in any of the three go to supTrataErro, and the method then returns False.
Imports SULibrary
Imports VBLibrary
Imports [AS].Comum.modXLIB

Public Class clsMovimentoValorResidual

    ''' <summary>
    ''' Key of the row. Grava replaces it with the number from funProcuraProximoMvt, so a key set by
    ''' the caller is never stored.
    ''' </summary>
    Private glfChMovimento As Integer
    Private glfInMovimentoAlteracao As Boolean
    Private glfCdItem As Integer
    Private glfDtMovimento As Date
    Private glfVlResidual As Double
    Private glfInEstorno As Boolean
    Private glfDtEstorno As Date

    Private glfMenu As Object

    Public WriteOnly Property menu As Object
        Set(value As Object)
            glfMenu = value
        End Set
    End Property

    ''' <summary>
    ''' The reversal date starts at a fixed literal, and Grava writes that value when the caller
    ''' never sets DtEstorno. CdItem, VlResidual and DtMovimento keep their type defaults.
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

    Public Property VlResidual() As Double
        Get
            Return glfVlResidual
        End Get
        Set(ByVal vData As Double)
            glfVlResidual = vData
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
    ''' Adds a new row on every call and does not update existing ones.
    ''' </summary>
    Public Function Grava() As Boolean

        Grava = False

        ' Because the result is set to False first, a failure that reaches erro leaves the
        ' function returning False.
        On Error GoTo erro

        ' Inclui o registro
        glfChMovimento = funProcuraProximoMvt("MovimentoVlResidual", "chMovimento", False)

        ' VlResidual is formatted with the currency type and dates with the date-time type, while
        ' booleans are concatenated as VB's Boolean text. The key taken above stays in the field
        ' even if the insert fails.
        If Not supExecutaSQL(" INSERT INTO MovimentoVlResidual(" & _
                             " ChMovimento," & _
                             " InMovimentoAlteracao," & _
                             " CdItem," & _
                             " DtMovimento," & _
                             " VlResidual," & _
                             " InEstorno," & _
                             " DtEstorno)" & _
                             " VALUES (" & _
                             glfChMovimento & "," & _
                             glfInMovimentoAlteracao & "," & _
                             glfCdItem & "," & _
                             fugAjustaCampoSQL(CStr(glfDtMovimento), enuContainerDataType.acSQLDataTime, False) & "," & _
                             fugAjustaCampoSQL(CStr(glfVlResidual), enuContainerDataType.acSQLCurrency, False) & "," & _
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

        ' Deletes all rows for the item regardless of ChMovimento. The return is supExecutaSQL's
        ' result.
        Exclui = supExecutaSQL("DELETE MovimentoVlResidual WHERE cdItem = " & glfCdItem, 0, Nothing)
        Exit Function
erro:
        supTrataErro(Err, Nothing)
    End Function

    Public Function InicializaPorItem(pCdItem As Integer) As Boolean

        Dim rst As DAORecordset

        InicializaPorItem = False
        On Error GoTo erro

        ' The ordering picks the latest DtMovimento, with the highest key breaking ties. Rows
        ' dated the same day with keys 3 and 5 load key 5.
        If Not supConsultaSQL(" SELECT TOP 1 ChMovimento," &
                              "              InMovimentoAlteracao," &
                              "              CdItem," &
                              "              DtMovimento," &
                              "              VlResidual," &
                              "              InEstorno," &
                              "              DtEstorno" &
                              "         FROM MovimentoVlResidual " &
                              "        WHERE cdItem = " & pCdItem & "" &
                              "        ORDER BY dtMovimento DESC, chMovimento DESC", 0, glbDataBaseODBC, rst) Then
            Exit Function
        End If

        ' An item with no rows leaves the properties unchanged, yet the function still returns
        ' True.
        If rst.EOF = False Then
            Me.ChMovimento = rst("ChMovimento").Value
            Me.InMovimentoAlteracao = rst("InMovimentoAlteracao").Value
            Me.CdItem = rst("CdItem").Value
            CarregaDateToObject(Me.DtMovimento, rst("DtMovimento").Value)
            ' CDbl turns the stored value into the Double property.
            Me.VlResidual = CDbl(rst("VlResidual").Value)
            Me.InEstorno = rst("InEstorno").Value
            CarregaDateToObject(Me.DtEstorno, rst("DtEstorno").Value)
        End If

        InicializaPorItem = True
        Exit Function
erro:
        supTrataErro(Err, Nothing)
    End Function

End Class
