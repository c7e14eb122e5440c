' Stores one situation change for an item in one of three situation tables, chosen by TipoItem.
' Callers set the item, date, situation code, observation, alteration flag and TipoItem, then call
' Grava. Grava takes the next sequence number for the chosen table and inserts a row; it never
' updates an existing one. Runtime errors are handled by On Error, which jumps to a label that
' reports them.
Imports SULibrary.modSUSQL
Imports SULibrary.modXLIB
Imports [AS].Comum

Public Class clsMovimentoSituacao


    '*************************************************************
    '* sqSituacao - Recebe e devolve o conteudo do        *
    '* campo "sqSituacao" da tabela ItemSituacao.                 *
    '*************************************************************
    Private glfsqSituacao As Integer = 0


    '*************************************************************
    '* cdItem - Recebe e devolve o conteudo do        *
    '* campo "cdItem" da tabela ItemSituacao.                 *
    '*************************************************************


    '*************************************************************
    '* dtSituacao - Recebe e devolve o conteudo do        *
    '* campo "dtSituacao" da tabela ItemSituacao.                 *
    '*************************************************************


    '*************************************************************
    '* dsObservacao - Recebe e devolve o conteudo do        *
    '* campo "dsObservacao" da tabela ItemSituacao.                 *
    '*************************************************************

    Private glfdsObservacao As String = Nothing


    '*************************************************************
    '* InMovimentoAlteracao- Recebe e devolve o conteudo do        *
    '* campo "InMovimentoAlteracao" da tabela ItemSituacao.                 *
    '*************************************************************
    Private glfInMovimentoAlteracao As Boolean = False
    Private glfCdItem As Integer
    Private glfdtSituacao As Date
    Private glfcdSituacao As Short
    ''' <summary>
    ''' Chooses Grava's target table. The Short default 0 selects ItemSituacao.
    ''' </summary>
    Private glfTipoItem As Short
    ''' <summary>
    ''' Set through the write-only menu property; no method shown reads it.
    ''' </summary>
    Private glfMenu As Object

    Public WriteOnly Property menu() As Object
        Set(ByVal Value As Object)
            glfMenu = Value
        End Set
    End Property

    Public Property sqSituacao() As Integer
        Get
            sqSituacao = glfsqSituacao
        End Get
        Set(ByVal Value As Integer)
            glfsqSituacao = Value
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

    Public Property dtSituacao() As Date
        Get
            dtSituacao = glfdtSituacao
        End Get
        Set(ByVal Value As Date)
            glfdtSituacao = Value
        End Set
    End Property

    Public Property cdSituacao() As Short
        Get
            cdSituacao = glfcdSituacao
        End Get
        Set(ByVal Value As Short)
            glfcdSituacao = Value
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

    Public Property TipoItem() As Short
        Get
            TipoItem = glfTipoItem
        End Get
        Set(ByVal Value As Short)
            glfTipoItem = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns True only after the INSERT ran. A failed statement exits early with the default
    ''' False, and a runtime error jumps to ErrGrava, is reported through supTrataErro, and also
    ''' leaves False.
    ''' </summary>
    Public Function Grava() As Boolean

        Dim lcTabelaSituacao As String

        lcTabelaSituacao = ""

        On Error GoTo ErrGrava

        ' Example: TipoItem 1 writes into ItemComodatoSituacao. Any value other than 0, 1 or 2
        ' leaves lcTabelaSituacao empty, and both the sequence lookup and the INSERT then receive
        ' that empty name.
        Select Case glfTipoItem
            Case 2
                lcTabelaSituacao = "ItemAlugadoSituacao"
            Case 1
                lcTabelaSituacao = "ItemComodatoSituacao"
            Case 0
                lcTabelaSituacao = "ItemSituacao"
        End Select

        On Error GoTo ErrGrava
        ' Grava Movimento Situacao

        glfsqSituacao = funProcuraProximoItemSituacao(lcTabelaSituacao)

        ' The table name is spliced into the statement text, and the column order must match the
        ' value order below.
        If supExecutaSQL(" INSERT INTO " & lcTabelaSituacao & "(" & _
                         " sqSituacao," & _
                         " cdItem," & _
                         " dtSituacao," & _
                         " cdSituacao," & _
                         " dsObservacao," & _
                         " InMovimentoAlteracao)" & _
                         " VALUES (" & _
                         glfsqSituacao & "," & _
                         glfCdItem & "," & _
                         fugAjustaCampoSQL(glfdtSituacao, LEDataDate, False) & "," & _
                         glfcdSituacao & "," & _
                         fugAjustaCampoSQL(glfdsObservacao, LEDataString, False) & "," & _
                         fugAjustaCampoSQL(glfInMovimentoAlteracao, LEDataBoolean, False) & ")", 0, Nothing) = False Then
            Exit Function

        End If

        ' Returns before the ErrGrava label, so the handler runs only when an error occurred.
        Return True

ErrGrava:

        ' After reporting the error, the function ends with its default value False.
        modRotinas.supTrataErro(Err, Nothing)

    End Function

End Class
