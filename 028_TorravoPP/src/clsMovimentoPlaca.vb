' Records one plate event for an asset item as a new MOVIMENTOPLACA row. Callers set the item,
' date, reason, plate number, observation and alteration flag through the properties, then call
' Grava. Grava always takes a fresh chMovimento and inserts; there is no load or update path, so
' each successful call adds one row.
Imports SULibrary.modSUSQL
Imports SULibrary.modXLIB
Imports [AS].Comum

Public Class clsMovimentoPlaca



    ''' <summary>
    ''' The key is held as a Double, unlike the Integer keys of the other movement classes, and the
    ''' INSERT formats it with fugAjustaCampoSQL as a double. Any value set before Grava is
    ''' replaced.
    ''' </summary>
    Private glfChMovimento As Double = 0
    Private glfCdItem As Integer = 0
    Private glfDtMovimento As Date
    ''' <summary>
    ''' Assigning Nothing to a Short gives 0, so a reason that was never set is written as 0.
    ''' </summary>
    Private glfcdMotivo As Short = Nothing
    ''' <summary>
    ''' Starts as Nothing. If no plate was assigned, Grava passes Nothing to fugAjustaCampoSQL as it
    ''' is; the observation field starts the same way.
    ''' </summary>
    Private glfNrPlaca As String = Nothing
    Private glfdsObservacao As String = Nothing
    Private glfInMovimentoAlteracao As Boolean = False
    ''' <summary>
    ''' Set through the write-only menu property; no method shown reads it.
    ''' </summary>
    Private glfMenu As Object

    Public WriteOnly Property menu() As Object
        Set(ByVal Value As Object)
            glfMenu = Value
        End Set
    End Property


    '*********************************************************
    '* Atributo chMovimento - Recebe e devolve o conteúdo do *
    '* campo "chMovimento" da tabela MovimentoPlaca.          *
    '*********************************************************


    '*******************************************************
    '* Atributo cdItem - Recebe e devolve o conteúdo do    *
    '* campo "cdItem" da tabela MovimentoPlaca.            *
    '*******************************************************


    '*********************************************************
    '* Atributo dtMovimento - Recebe e devolve o conteúdo    *
    '* do campo "dtMovimento" da tabela MovimentoPlaca       *
    '*********************************************************

    '*********************************************************
    '* Atributo cdMotivo - Recebe e devolve o conteúdo do    *
    '* campo "cdMotivo" da tabela MovimentoPlaca.            *
    '*********************************************************


    '*************************************************************
    '* Atributo nrPlaca - Recebe e devolve o conteudo do         *
    '* campo "nrPlaca" da tabela MovimentoPlaca.                 *
    '*************************************************************

    '*************************************************************
    '* Atributo dsObservacao - Recebe e devolve o conteudo do    *
    '* campo "dsObservacao" da tabela MovimentoPlaca.            *
    '*************************************************************


    '*************************************************************
    '* Atributo InMovimentoAlteracao - Recebe e devolve o conteudo do    *
    '* campo "InMovimentoAlteracao" da tabela MovimentoPlaca.            *
    '*************************************************************
    Public Property ChMovimento() As Double
        Get
            ChMovimento = glfChMovimento
        End Get
        Set(ByVal Value As Double)
            ' Any value set here is overwritten by Grava before the insert. Read the property
            ' after Grava to get the key that was stored.
            glfChMovimento = Value
        End Set
    End Property


    Public Property CdItem() As Integer
        Get
            CdItem = glfCdItem
        End Get
        Set(ByVal Value As Integer)
            glfCdItem = Value
        End Set
    End Property

    Public Property DtMovimento() As Date
        Get
            DtMovimento = glfDtMovimento
        End Get
        Set(ByVal Value As Date)
            glfDtMovimento = Value
        End Set
    End Property

    Public Property cdMotivo() As Short
        Get
            cdMotivo = glfcdMotivo
        End Get
        Set(ByVal Value As Short)
            glfcdMotivo = Value
        End Set
    End Property


    Public Property nrPlaca() As String
        Get
            nrPlaca = glfNrPlaca
        End Get
        Set(ByVal Value As String)
            glfNrPlaca = Value
        End Set
    End Property

    Public Property dsObservacao() As String
        Get
            dsObservacao = glfdsObservacao
        End Get
        Set(ByVal Value As String)
            glfdsObservacao = Value
        End Set
    End Property

    Public Property InMovimentoAlteracao() As Boolean
        Get
            InMovimentoAlteracao = glfInMovimentoAlteracao
        End Get
        Set(ByVal Value As Boolean)
            glfInMovimentoAlteracao = Value
        End Set
    End Property

    ''' <summary>
    ''' Declared without a return type and with lcret as Object, so callers receive a boxed Boolean.
    ''' It is True after the INSERT ran and False when the INSERT failed or threw. Calling it twice
    ''' stores two movements with two keys.
    ''' </summary>
    Public Function Grava()

        Dim lcret As Object

        Try

            lcret = False

            ' Grava Movimento Placa
            glfChMovimento = funProcuraProximoMvt("MovimentoPlaca", "chMovimento", False)
            ' The key comes from funProcuraProximoMvt on MovimentoPlaca.chMovimento just before
            ' this statement, and it stays in the field even if the INSERT fails. The column list
            ' and the value list must stay in the same order.
            If supExecutaSQL(" INSERT INTO MOVIMENTOPLACA(" & _
                             " chMovimento," & _
                             " cdItem," & _
                             " dtMovimento," & _
                             " cdMotivo," & _
                             " nrPlaca," & _
                             " dsObservacao," & _
                             " InMovimentoAlteracao)" & _
                             " VALUES (" & _
                             fugAjustaCampoSQL(glfChMovimento, LEDataDouble, False) & "," & _
                             glfCdItem & "," & _
                             fugAjustaCampoSQL(glfDtMovimento, LEDataDate, False) & "," & _
                             glfcdMotivo & "," & _
                             fugAjustaCampoSQL(glfNrPlaca, LEDataString, False) & "," & _
                             fugAjustaCampoSQL(glfdsObservacao, LEDataString, False) & "," & _
                             fugAjustaCampoSQL(glfInMovimentoAlteracao, LEDataBoolean, False) & ")", 0, Nothing) = False Then
                ' Returns the False set at the start and skips the True assignment.
                Return lcret

            End If
            lcret = True

        Catch ex As Exception
            ' lcret still holds False at this point, so the function returns False after the error
            ' is reported.
            modRotinas.supTrataErro(Err, Nothing)
        End Try

        Grava = lcret

    End Function


End Class
