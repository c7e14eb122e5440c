' Records whether an item is flagged for accounting, and reads back the latest such record. Grava
' inserts a row only when the item has no row with inContabil = -1 yet. When the new row is itself
' flagged, Grava also writes an operation-sequence entry of type 13. InicializaPorItem loads the
' newest row for an item into the same fields the properties expose, so one instance can read the
' current state and then write a new one.
Imports SULibrary
Imports VBLibrary
Imports [AS].Comum

Public Class clsMovimentoInContabil

    Private glfChMovimento As Integer
    Private glfInMovimentoAlteracao As Boolean
    Private glfCdItem As Integer
    Private glfDtMovimento As Date
    Private glfInContabil As Boolean
    Private glfMenu As Object

    Public Sub New()
        glfChMovimento = 0
    End Sub

    Public WriteOnly Property menu() As Object
        Set(ByVal Value As Object)
            glfMenu = Value
        End Set
    End Property

    Public Property ChMovimento As Integer
        Get
            ChMovimento = glfChMovimento
        End Get
        Set(ByVal Value As Integer)
            glfChMovimento = Value
        End Set
    End Property

    Public Property InMovimentoAlteracao As Boolean
        Get
            InMovimentoAlteracao = glfInMovimentoAlteracao
        End Get
        Set(ByVal Value As Boolean)
            glfInMovimentoAlteracao = Value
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

    Public Property InContabil As Boolean
        Get
            InContabil = glfInContabil
        End Get
        Set(ByVal Value As Boolean)
            glfInContabil = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns True both when a row is written and when the item already has a flagged row, so True
    ''' does not mean an insert took place. False comes from a failed insert, a failed sequence
    ''' write, or an exception handled by supTrataErro.
    ''' </summary>
    Public Function Grava() As Boolean

        Dim strSQL As String
        Dim sts As Short

        Try

            Grava = False

            ' The count of rows already flagged with -1 decides the branch, with 0 as the default.
            ' A count of 1 skips the insert and the sequence entry entirely.
            sts = supValorSQL(" SELECT COUNT(inContabil) AS QTD FROM MOVIMENTOINCONTABIL" &
                          " WHERE CDITEM = " & glfCdItem &
                          " AND inContabil = -1 ", 0, glbDataBaseODBC, "QTD", 0)

            If sts = 0 Then

                ' The key is allocated only when a row will be inserted, and it is kept in
                ' ChMovimento for the sequence entry below.
                glfChMovimento = funProcuraProximoMvt("MovimentoInContabil", "chMovimento", False)

                strSQL = vbNullString
                strSQL = strSQL + " INSERT INTO MOVIMENTOINCONTABIL("
                strSQL = strSQL + " ChMovimento,"
                strSQL = strSQL + " InMovimentoAlteracao,"
                strSQL = strSQL + " CdItem,"
                strSQL = strSQL + " DtMovimento,"
                strSQL = strSQL + " InContabil)"
                strSQL = strSQL + " VALUES ("
                strSQL = strSQL + CStr(glfChMovimento) + ","
                strSQL = strSQL + fugAjustaCampoSQL(CStr(glfInMovimentoAlteracao), enuContainerDataType.TS_Boolean, False) + ","
                strSQL = strSQL + CStr(glfCdItem) + ","
                strSQL = strSQL + fugAjustaCampoSQL(CStr(glfDtMovimento), enuContainerDataType.TS_DateTime, False) + ","
                strSQL = strSQL + fugAjustaCampoSQL(CStr(glfInContabil), enuContainerDataType.TS_Boolean, False) + ")"

                If Not supExecutaSQL(strSQL, 0, Nothing) Then
                    Exit Function
                End If

                ' Only flagged rows get a sequence entry, type 13, keyed by the newly allocated
                ' ChMovimento. Unflagged rows are inserted without one.
                If glfInContabil Then

                    If funGravaSequeciaOperacao(glfCdItem, 13, glfChMovimento) = False Then
                        Exit Function
                    End If

                End If

            End If

            Grava = True

        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Loads the newest row for pCdItem, ordered by dtMovimento and then chMovimento descending.
    ''' With no row, the fields keep their previous values and the result is still True. False comes
    ''' only from a failed supConsultaSQL or a handled exception.
    ''' </summary>
    Public Function InicializaPorItem(ByVal pCdItem As Integer) As Boolean

        Dim strSQL As String
        Dim rs As DAORecordset

        Try

            InicializaPorItem = False


            strSQL = vbNullString
            strSQL = strSQL + " SELECT TOP 1 ChMovimento,"
            strSQL = strSQL + "        InMovimentoAlteracao,"
            strSQL = strSQL + "        CdItem,"
            strSQL = strSQL + "        DtMovimento,"
            strSQL = strSQL + "        InContabil   "
            strSQL = strSQL + "   FROM MOVIMENTOINCONTABIL"
            strSQL = strSQL + "  WHERE cdItem = " & CStr(pCdItem)
            strSQL = strSQL + "  ORDER BY dtMovimento DESC, chMovimento DESC"


            If Not supConsultaSQL(strSQL, 0, glbDataBaseODBC, rs) Then
                Exit Function
            End If

            If Not rs.EOF Then
                glfChMovimento = rs("ChMovimento").Value
                glfInMovimentoAlteracao = rs("InMovimentoAlteracao").Value
                glfCdItem = rs("CdItem").Value
                ' The date column is loaded through CarregaDateToObject, while the other columns
                ' are assigned directly from the recordset.
                CarregaDateToObject(glfDtMovimento, rs("DtMovimento").Value)
                glfInContabil = rs("InContabil").Value
            End If

            rs.Close()

            InicializaPorItem = True

        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

End Class
