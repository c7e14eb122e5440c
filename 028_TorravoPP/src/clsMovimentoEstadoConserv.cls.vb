' Holds one conservation-state movement for an item and writes it as a new row in
' MOVIMENTOESTADOCONSERVACAO. Callers set the properties and call Grava. Grava allocates the next
' key and builds the INSERT, with dates, text, booleans and the Double key formatted through
' fugAjustaCampoSQL, then executes it. Unlike the depreciation movement, no operation-sequence
' entry is written.
Imports SULibrary
Imports [AS].Comum

Public Class clsMovimentoEstadoConserv

    ''' <summary>
    ''' The key is held as a Double, so Grava formats it with TS_Double instead of inserting it as
    ''' plain CStr text.
    ''' </summary>
    Private glfChMovimento As Double
    Private glfCdItem As Integer
    Private glfDtMovimento As Date
    Private glfCdEstadoConser As Short
    Private glftpItem As Short
    Private glfdsObservacao As String
    Private glfInMovimentoAlteracao As Boolean
    Private glfInEstorno As Short
    Private glfDtEstorno As Date
    Private glfMenu As Object

    ''' <summary>
    ''' Defaults: empty observation, not reversed, and DtEstorno at #12/30/1899#. CdEstadoConser,
    ''' tpItem and DtMovimento keep their type defaults unless set.
    ''' </summary>
    Public Sub New()
        glfChMovimento = 0
        glfdsObservacao = vbNullString
        glfInEstorno = 0
        glfDtEstorno = #12/30/1899#
    End Sub

    Public WriteOnly Property menu() As Object
        Set(ByVal Value As Object)
            glfMenu = Value
        End Set
    End Property

    Public Property ChMovimento As Double
        Get
            ChMovimento = glfChMovimento
        End Get
        Set(ByVal Value As Double)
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

    Public Property CdEstadoConser As Short
        Get
            CdEstadoConser = glfCdEstadoConser
        End Get
        Set(ByVal Value As Short)
            glfCdEstadoConser = Value
        End Set
    End Property

    Public Property tpItem As Short
        Get
            tpItem = glftpItem
        End Get
        Set(ByVal Value As Short)
            glftpItem = Value
        End Set
    End Property

    Public Property dsObservacao As String
        Get
            dsObservacao = glfdsObservacao
        End Get

        Set(ByVal Value As String)
            glfdsObservacao = Value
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

    ''' <summary>
    ''' Returns True only after the insert runs successfully. A failed execution or an exception
    ''' returns False, and exceptions are passed to supTrataErro.
    ''' </summary>
    Public Function Grava()

        Dim strSQL As String

        Try

            Grava = False

            ' Replaces any ChMovimento the caller set, so the property reads the new row's key
            ' after Grava.
            glfChMovimento = funProcuraProximoMvt("MOVIMENTOESTADOCONSERVACAO", "chMovimento", False)

            strSQL = vbNullString
            strSQL = strSQL + " INSERT INTO MOVIMENTOESTADOCONSERVACAO("
            strSQL = strSQL + " chMovimento,"
            strSQL = strSQL + " cdItem,"
            strSQL = strSQL + " dtMovimento,"
            strSQL = strSQL + " cdEstadoConser,"
            strSQL = strSQL + " tpItem,"
            strSQL = strSQL + " dsObservacao,"
            strSQL = strSQL + " InMovimentoAlteracao,"
            strSQL = strSQL + " InEstorno,"
            strSQL = strSQL + " DtEstorno)"
            strSQL = strSQL + " VALUES ("
            strSQL = strSQL + fugAjustaCampoSQL(CStr(glfChMovimento), enuContainerDataType.TS_Double, False) + ","
            strSQL = strSQL + CStr(glfCdItem) + ","
            strSQL = strSQL + fugAjustaCampoSQL(CStr(glfDtMovimento), enuContainerDataType.TS_DateTime, False) + ","
            ' The Short codes go in as plain numbers, while the observation text and the boolean
            ' flag go through fugAjustaCampoSQL with their own types.
            strSQL = strSQL + CStr(glfCdEstadoConser) + ","
            strSQL = strSQL + CStr(glftpItem) + ","
            strSQL = strSQL + fugAjustaCampoSQL(CStr(glfdsObservacao), enuContainerDataType.TS_String, False) + ","
            strSQL = strSQL + fugAjustaCampoSQL(CStr(glfInMovimentoAlteracao), enuContainerDataType.TS_Boolean, False) + ","
            strSQL = strSQL + CStr(glfInEstorno) + ","
            strSQL = strSQL + fugAjustaCampoSQL(CStr(glfDtEstorno), enuContainerDataType.TS_DateTime, False) + ")"

            If Not supExecutaSQL(strSQL, 0, Nothing) Then

                Exit Function

            End If

            Grava = True

        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

End Class
