' Holds one depreciation movement and writes it as a new row. Callers fill the public properties,
' then call Grava. Grava takes the next free key from funProcuraProximoMvt and builds an INSERT,
' with dates and doubles formatted by fugAjustaCampoSQL and integer fields as plain text. It
' executes the INSERT and then records an operation-sequence entry of type 4 for the item. The
' constructor gives the reversal fields their defaults, so an unreversed movement can be written
' without setting them.
Imports SULibrary
Imports [AS].Comum

Public Class clsMovimentoDepreciacaoDAO

    Private glfChMovimento As Integer
    Private glfCdItem As Integer
    Private glfDtMovimento As Date
    Private glfQtProduzida As Double
    Private glfVlDepreciacao As Double
    Private glfChMovimentoReferencia As Integer
    Private glfChMovimentoContabilCP As Integer
    Private glfDtRefDepreciacao As Date
    Private glfInEstorno As Short
    Private glfDtEstorno As Date
    Private glfChMovimentoContabilEstornoCP As Integer
    Private glfMenu As Object

    Public WriteOnly Property menu() As Object
        Set(ByVal Value As Object)
            glfMenu = Value
        End Set
    End Property

    ''' <summary>
    ''' Grava overwrites any value set here with the newly allocated key, so after a successful
    ''' Grava this returns the key of the inserted row.
    ''' </summary>
    Public Property ChMovimento As Integer
        Get
            ChMovimento = glfChMovimento
        End Get
        Set(ByVal Value As Integer)
            glfChMovimento = Value
        End Set
    End Property

    Public Property CdItem As Integer
        Get
            CdItem = glfCdItem
        End Get
        Set(ByVal Value As Integer)
            glfCdItem = Value
        End Set
    End Property

    Public Property DtMovimento As Date
        Get
            DtMovimento = glfDtMovimento
        End Get
        Set(ByVal Value As Date)
            glfDtMovimento = Value
        End Set
    End Property


    Public Property QtProduzida As Double
        Get
            QtProduzida = glfQtProduzida
        End Get
        Set(ByVal Value As Double)
            glfQtProduzida = Value
        End Set
    End Property

    Public Property VlDepreciacao As Double
        Get
            VlDepreciacao = glfVlDepreciacao
        End Get
        Set(ByVal Value As Double)
            glfVlDepreciacao = Value
        End Set
    End Property

    Public Property ChMovimentoReferencia As Integer
        Get
            ChMovimentoReferencia = glfChMovimentoReferencia
        End Get
        Set(ByVal Value As Integer)
            glfChMovimentoReferencia = Value
        End Set
    End Property

    Public Property ChMovimentoContabilCP As Integer
        Get
            ChMovimentoContabilCP = glfChMovimentoContabilCP
        End Get
        Set(ByVal Value As Integer)
            glfChMovimentoContabilCP = Value
        End Set
    End Property

    Public Property DtRefDepreciacao As Date
        Get
            DtRefDepreciacao = glfDtRefDepreciacao
        End Get
        Set(ByVal Value As Date)
            glfDtRefDepreciacao = Value
        End Set
    End Property

    Public Property InEstorno As Short
        Get
            InEstorno = glfInEstorno
        End Get
        Set(ByVal Value As Short)
            glfInEstorno = Value
        End Set
    End Property

    Public Property DtEstorno As Date
        Get
            DtEstorno = glfDtEstorno
        End Get
        Set(ByVal Value As Date)
            glfDtEstorno = Value
        End Set
    End Property

    Public Property ChMovimentoContabilEstornoCP As Integer
        Get
            ChMovimentoContabilEstornoCP = glfChMovimentoContabilEstornoCP
        End Get
        Set(ByVal Value As Integer)
            glfChMovimentoContabilEstornoCP = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns True only when both the insert and the sequence entry succeed. Any earlier exit or
    ''' exception leaves it False, and exceptions go to supTrataErro instead of propagating to the
    ''' caller.
    ''' </summary>
    Public Function Grava()

        Dim strSQL As String

        Try

            Grava = False

            ' The key is allocated right before the insert, and the same value is used for the row
            ' and for the sequence entry below.
            glfChMovimento = funProcuraProximoMvt("MOVIMENTODEPRECIACAO", "chMovimento", False)

            strSQL = vbNullString
            strSQL = strSQL + " INSERT INTO MOVIMENTODEPRECIACAO("
            strSQL = strSQL + " ChMovimento,"
            strSQL = strSQL + " CdItem,"
            strSQL = strSQL + " DtMovimento,"
            strSQL = strSQL + " QtProduzida,"
            strSQL = strSQL + " VlDepreciacao,"
            strSQL = strSQL + " ChMovimentoReferencia,"
            strSQL = strSQL + " ChMovimentoContabilCP,"
            strSQL = strSQL + " DtRefDepreciacao,"
            strSQL = strSQL + " InEstorno,"
            strSQL = strSQL + " DtEstorno,"
            strSQL = strSQL + " ChMovimentoContabilEstornoCP)"
            strSQL = strSQL + " VALUES ("
            strSQL = strSQL + CStr(glfChMovimento) + ","
            strSQL = strSQL + CStr(glfCdItem) + ","
            ' Dates and doubles are passed through fugAjustaCampoSQL with their data types, while
            ' the integer keys and InEstorno are inserted as plain CStr text.
            strSQL = strSQL + fugAjustaCampoSQL(CStr(glfDtMovimento), enuContainerDataType.TS_DateTime, False) + ","
            strSQL = strSQL + fugAjustaCampoSQL(CStr(glfQtProduzida), enuContainerDataType.TS_Double, False) + ","
            strSQL = strSQL + fugAjustaCampoSQL(CStr(glfVlDepreciacao), enuContainerDataType.TS_Double, False) + ","
            strSQL = strSQL + CStr(glfChMovimentoReferencia) + ","
            strSQL = strSQL + CStr(glfChMovimentoContabilCP) + ","
            strSQL = strSQL + fugAjustaCampoSQL(CStr(glfDtRefDepreciacao), enuContainerDataType.TS_DateTime, False) + ","
            strSQL = strSQL + CStr(glfInEstorno) + ","
            ' DtEstorno is written even for unreversed movements, taking the constructor default
            ' unless set.
            strSQL = strSQL + fugAjustaCampoSQL(CStr(glfDtEstorno), enuContainerDataType.TS_DateTime, False) + ","
            strSQL = strSQL + CStr(glfChMovimentoContabilEstornoCP) + ")"

            If Not supExecutaSQL(strSQL, 0, Nothing) Then
                Exit Function

            End If

            ' Sequence entry type 4 points at the ChMovimento just inserted, linking the item's
            ' operation sequence to this row.
            If funGravaSequeciaOperacao(glfCdItem, 4, glfChMovimento) = False Then
                Exit Function
            End If

            Grava = True

        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Called at the end of New and sets InEstorno to 0 again.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        glfInEstorno = 0
    End Sub

    ''' <summary>
    ''' Defaults for an unreversed movement: InEstorno 0, no accounting reversal key, and DtEstorno
    ''' at the #12/30/1899# literal.
    ''' </summary>
    Public Sub New()
        glfChMovimento = 0
        glfChMovimentoContabilCP = 0
        glfInEstorno = 0
        glfDtEstorno = #12/30/1899#
        glfChMovimentoContabilEstornoCP = 0
        Class_Initialize_VB6()
    End Sub

End Class
