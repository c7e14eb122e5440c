' Records a classification movement for an item as a new MOVIMENTOCLASSIFICACAO row. Callers set
' the properties and then call Grava. Grava takes a fresh chMovimento, inserts every field, and
' then records the item's operation sequence with code 5 and that key. Unlike clsMovimentoAlugado,
' this class does not implement IMovimento and has no load or update path.
Imports VBLibrary
Imports SUControls
Imports SULibrary

Imports [AS].Comum
Imports [AS].Comum.modXLIB

Public Class clsMovimentoClassificacao

    'Movimento
    Private glfChMovimento As Integer = 0

    Private glfInMovimentoAlteracao As Boolean

    Private glfCdItem As Integer

    Private glfDtMovimento As Date

    Private glfCdClasseReduzido As Integer

    Private glfcdMotivo As Short = 0

    Private glfdsObservacao As String = Nothing

    Private glfChMovimentoContabilCP As Integer = 0

    ''' <summary>
    ''' Stored as a Short and written with CStr directly, not through fugAjustaCampoSQL like the
    ''' Boolean InMovimentoAlteracao.
    ''' </summary>
    Private glfInEstorno As Short = 0

    ''' <summary>
    ''' Has no initializer, so until it is set it holds Date's default of 1/1/0001, and Grava passes
    ''' that value to fugAjustaCampoSQL.
    ''' </summary>
    Private glfDtEstorno As Date

    Private glfChMovimentoContabilEstornoCP As Integer = 0

    Private glfChMovimentoReferencia As Integer

    Private glfMenu


    WriteOnly Property menu() As Object
        Set(value As Object)
            glfMenu = value

        End Set
    End Property


    Property ChMovimento As Integer

        Get
            Return glfChMovimento
        End Get
        Set(vData As Integer)
            glfChMovimento = vData

        End Set
    End Property

    Property InMovimentoAlteracao As Boolean
        Get

            Return glfInMovimentoAlteracao
        End Get
        Set(vData As Boolean)

            glfInMovimentoAlteracao = vData

        End Set

    End Property


    Property CdItem As Integer
        Get
            Return glfCdItem
        End Get
        Set(vData As Integer)
            glfCdItem = vData

        End Set
    End Property

    Property DtMovimento() As Date
        Get
            Return glfDtMovimento
        End Get
        Set(vData As Date)
            glfDtMovimento = vData
        End Set
    End Property

    Property CdClasseReduzido() As Integer
        Get
            Return glfCdClasseReduzido
        End Get
        Set(vData As Integer)
            glfCdClasseReduzido = vData
        End Set
    End Property

    Public Property cdMotivo As Short
        Get
            Return glfcdMotivo
        End Get
        Set(ByVal vData As Short)
            glfcdMotivo = vData

        End Set
    End Property

    Public Property dsObservacao As String
        Get
            Return glfdsObservacao

        End Get
        Set(ByVal vData As String)
            glfdsObservacao = vData

        End Set
    End Property

    Property ChMovimentoContabilCP As Integer

        Get
            Return glfChMovimentoContabilCP
        End Get
        Set(vData As Integer)
            glfChMovimentoContabilCP = vData

        End Set
    End Property


    Property InEstorno() As Short
        Get
            Return glfInEstorno
        End Get
        Set(vData As Short)
            glfInEstorno = vData
        End Set
    End Property

    Property DtEstorno() As Date
        Get
            Return glfDtEstorno
        End Get
        Set(vData As Date)
            glfDtEstorno = vData

        End Set
    End Property

    Property ChMovimentoContabilEstornoCP As Integer
        Get
            Return glfChMovimentoContabilEstornoCP
        End Get
        Set(vData As Integer)
            glfChMovimentoContabilEstornoCP = vData

        End Set
    End Property

    Property ChMovimentoReferencia As Integer
        Get
            Return glfChMovimentoReferencia
        End Get
        Set(vData As Integer)
            glfChMovimentoReferencia = vData
        End Set
    End Property

    ''' <summary>
    ''' Declared without a return type, so it returns an Object holding False or True. True requires
    ''' both the insert and funGravaSequeciaOperacao to succeed; an exception is handed to
    ''' supTrataErro and leaves False.
    ''' </summary>
    Public Function Grava()
        Dim lmSQL As String

        Try
            Grava = False

            ' The new key is kept in glfChMovimento, so after Grava the ChMovimento property
            ' reports the key used for both the row and the sequence call.
            glfChMovimento = funProcuraProximoMvt("MOVIMENTOCLASSIFICACAO", "chMovimento", False)

            lmSQL = lmSQL & " INSERT INTO MOVIMENTOCLASSIFICACAO("
            lmSQL = lmSQL & " ChMovimento,"
            lmSQL = lmSQL & " InMovimentoAlteracao,"
            lmSQL = lmSQL & " CdItem,"
            lmSQL = lmSQL & " DtMovimento,"
            lmSQL = lmSQL & " CdClasseReduzido,"
            lmSQL = lmSQL & " CdMotivo,"
            lmSQL = lmSQL & " DsObservacao,"
            lmSQL = lmSQL & " ChMovimentoContabilCP,"
            lmSQL = lmSQL & " InEstorno,"
            lmSQL = lmSQL & " DtEstorno,"
            lmSQL = lmSQL & " ChMovimentoContabilEstornoCP,"
            lmSQL = lmSQL & " ChMovimentoReferencia)"
            lmSQL = lmSQL & " VALUES ("
            lmSQL = lmSQL & CStr(glfChMovimento) & ","
            lmSQL = lmSQL & fugAjustaCampoSQL(CStr(glfInMovimentoAlteracao), enuContainerDataType.[Boolean], False) & ","
            lmSQL = lmSQL & CStr(glfCdItem) & ","
            lmSQL = lmSQL & fugAjustaCampoSQL(CStr(glfDtMovimento), enuContainerDataType.[Date], False) & ","
            lmSQL = lmSQL & CStr(glfCdClasseReduzido) & ","
            lmSQL = lmSQL & CStr(glfcdMotivo) & ","
            lmSQL = lmSQL & fugAjustaCampoSQL(CStr(glfdsObservacao), enuContainerDataType.[String], False) & ","
            lmSQL = lmSQL & CStr(glfChMovimentoContabilCP) & ","
            lmSQL = lmSQL & CStr(glfInEstorno) & ","
            lmSQL = lmSQL & fugAjustaCampoSQL(CStr(glfDtEstorno), enuContainerDataType.[Date], False) & ","
            lmSQL = lmSQL & CStr(glfChMovimentoContabilEstornoCP) & ","
            lmSQL = lmSQL & CStr(glfChMovimentoReferencia) & ")"

            If Not supExecutaSQL(lmSQL, 0, Nothing) Then
                Exit Function
            End If

            ' Runs only after the insert has succeeded. If it fails, the inserted row stays in
            ' place and Grava still returns False, because nothing in this method undoes the
            ' insert.
            If Not funGravaSequeciaOperacao(glfCdItem, 5, glfChMovimento) Then
                Exit Function
            End If

            Grava = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

End Class
