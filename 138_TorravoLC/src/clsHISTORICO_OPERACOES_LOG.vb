' Wraps an in-memory clsContainer of HISTORICO_OPERACOES_LOG rows, with cursor moves and typed
' properties that read and write the current row's columns by name. Inicializa defines the column
' layout. CarregaHistorico replaces the contents with one functionality's log, highest ID first.
' Grava inserts the current row into the database and then records the change through
' supLogAtualizacao. GravaComParametros positions on a blank row, fills it from its arguments and
' the current time, then calls Grava. The operation type is stored as a three-letter code and
' mapped to and from enuTipoOperacao by two private helpers.
Imports SULibrary
Imports [AS].Comum

Public Class clsHISTORICO_OPERACOES_LOG

    ' Propriedades
    Private glfDados As New clsContainer

    ReadOnly Property EOF As Boolean
        Get
            EOF = glfDados.EOF

        End Get
    End Property

    Property Index As Integer
        Get
            Index = glfDados.Index

        End Get

        Set(value As Integer)
            glfDados.Index = value
        End Set
    End Property

    ReadOnly Property Count As Integer
        Get
            Count = glfDados.Count

        End Get
    End Property

    Sub MoveFirst()
        glfDados.MoveFirst()
    End Sub
    Sub MoveLast()
        glfDados.MoveLast()
    End Sub
    Sub MoveNext()
        glfDados.MoveNext()
    End Sub
    Sub MovePrevious()
        glfDados.MovePrevious()
    End Sub

    ''' <summary>
    ''' This and the following column properties act on the row at the container's current Index, so
    ''' moving the cursor changes what they read and write.
    ''' </summary>
    Property NomeFuncionalidade As String
        Get
            NomeFuncionalidade = glfDados.FieldByName("NOME_FUNCIONALIDADE").AsString

        End Get

        Set(value As String)
            glfDados.FieldByName("NOME_FUNCIONALIDADE").AsString = value
        End Set
    End Property

    Property DataLog As Date
        Get
            DataLog = glfDados.FieldByName("DATA_LOG").AsDate

        End Get

        Set(value As Date)
            glfDados.FieldByName("DATA_LOG").AsDate = value
        End Set
    End Property

    Property IdUsuario As Integer
        Get
            IdUsuario = glfDados.FieldByName("ID_USUARIO").AsInteger

        End Get

        Set(value As Integer)
            glfDados.FieldByName("ID_USUARIO").AsInteger = value
        End Set
    End Property
    Property NomeUsuario As String
        Get
            NomeUsuario = glfDados.FieldByName("NOME_USUARIO").AsString

        End Get

        Set(value As String)
            glfDados.FieldByName("NOME_USUARIO").AsString = value
        End Set
    End Property

''' <summary>
''' Holds the raw code kept in TIPO_OPERACAO; outside callers go through TipoOperacao instead.
''' </summary>
Private Property SiglaTipoOperacao As String
        Get
            SiglaTipoOperacao = glfDados.FieldByName("TIPO_OPERACAO").AsString

        End Get

        Set(value As String)
            glfDados.FieldByName("TIPO_OPERACAO").AsString = value
        End Set
    End Property
    Public Enum enuTipoOperacao
        INC = 0
        ALT = 1
        EXC = 2
    End Enum
    ''' <summary>
    ''' Example: setting ALT stores "ALT" in the row; reading it back turns "ALT" into "1" (the
    ''' helper returns a String), which is then converted to enuTipoOperacao.ALT.
    ''' </summary>
    Property TipoOperacao As enuTipoOperacao
        Get
            TipoOperacao = funRetoraCodigoTipoOperacao(SiglaTipoOperacao)
        End Get
        Set(value As enuTipoOperacao)
            SiglaTipoOperacao = funRetoraSiglaTipoOperacao(value)
        End Set
    End Property

    Property DescricaoOperacao As String
        Get
            DescricaoOperacao = glfDados.FieldByName("DESCRICAO_OPERACAO").AsString
        End Get

        Set(value As String)
            glfDados.FieldByName("DESCRICAO_OPERACAO").AsString = value
        End Set
    End Property

    ''' <summary>
    ''' Has no setter, and Grava doesn't send ID in its INSERT, so a value here comes from rows
    ''' loaded by CarregaHistorico.
    ''' </summary>
    ReadOnly Property ID As Integer
        Get
            ID = glfDados.FieldByName("ID").AsInteger
        End Get
    End Property

    '============================================================================================================
    Sub Insert()
        glfDados.Insert()
    End Sub

    '============================================================================================================
    Public Function Inicializa() As Boolean

        On Error GoTo Trata_erro

        glfDados.DeleteFields()
        glfDados.AddField("ID", enuContainerDataType.Number)
        glfDados.AddField("NOME_FUNCIONALIDADE", enuContainerDataType.Text)
        glfDados.AddField("DATA_LOG", enuContainerDataType.TimeStamp)
        glfDados.AddField("ID_USUARIO", enuContainerDataType.Number)
        glfDados.AddField("TIPO_OPERACAO", enuContainerDataType.Text)
        glfDados.AddField("DESCRICAO_OPERACAO", enuContainerDataType.Text)
        glfDados.AddField("NOME_USUARIO", enuContainerDataType.Text)

        Exit Function

Trata_erro:
        Err.Raise(Err.Number, "Inicializa", Err.Description, Err.HelpFile, Err.HelpContext)
    End Function
    '============================================================================================================
    Public Function CarregaHistorico(parTag As String) As Boolean
        Dim SQL As String = ""
        On Error GoTo Trata_erro

        CarregaHistorico = False

        glfDados.DeleteAll()

        SQL = Nothing
        SQL = SQL & "SELECT LOG.ID, LOG.NOME_FUNCIONALIDADE, LOG.DATA_LOG, LOG.ID_USUARIO, LOG.TIPO_OPERACAO, LOG.DESCRICAO_OPERACAO"
        SQL = SQL & ",USUARIO.NMUSUARIO AS NOME_USUARIO"
        SQL = SQL & "  FROM HISTORICO_OPERACOES_LOG AS LOG"
        SQL = SQL & " LEFT JOIN USUARIO "
        SQL = SQL & "     ON USUARIO.CDUSUARIO = LOG.ID_USUARIO "
        SQL = SQL & " WHERE NOME_FUNCIONALIDADE = " & fugAjustaCampoSQL(parTag, enuContainerDataType.Text, True)
        SQL = SQL & " ORDER BY LOG.ID DESC"

        If Not glfDados.LoadFromSQL(SQL, glbDataBaseODBC, 0, False) Then Exit Function

        CarregaHistorico = glfDados.Count > 0

        Exit Function

Trata_erro:
        Err.Raise(Err.Number, "CarregaHistorico", Err.Description, Err.HelpFile, Err.HelpContext)
    End Function


    '============================================================================================================
    Public Function Grava(parMenu) As Boolean

        On Error GoTo Trata_erro

        Grava = False

        If EOF Then Exit Function

        Dim SQL As String

        SQL = Nothing
        SQL = SQL & "INSERT INTO HISTORICO_OPERACOES_LOG"
        SQL = SQL & "       (NOME_FUNCIONALIDADE"
        SQL = SQL & "       ,DATA_LOG"
        SQL = SQL & "       ,ID_USUARIO"
        SQL = SQL & "       ,TIPO_OPERACAO"
        SQL = SQL & "       ,DESCRICAO_OPERACAO"
        SQL = SQL & "       ) VALUES ("
        SQL = SQL & "  " & fugAjustaCampoSQL(NomeFuncionalidade, enuContainerDataType.Text, True)
        SQL = SQL & ", " & fugAjustaCampoSQL(DataLog, enuContainerDataType.TimeStamp, False)
        SQL = SQL & ", " & fugAjustaCampoSQL(IdUsuario, enuContainerDataType.Number, False)
        SQL = SQL & ", " & fugAjustaCampoSQL(SiglaTipoOperacao, enuContainerDataType.Text, True)
        SQL = SQL & ", " & fugAjustaCampoSQL(DescricaoOperacao, enuContainerDataType.Text, True)
        SQL = SQL & "       )"

        If Not supExecutaSQL(SQL, 0, Nothing) Then Exit Function

        ' The update log call runs only after the insert succeeded; if it fails, False is returned
        ' even though the row has already been written.
        If Not supLogAtualizacao(parMenu, "Inc HISTORICO_OPERACOES_LOG") Then Exit Function

        Grava = True

        Exit Function

Trata_erro:
        Err.Raise(Err.Number, "Grava", Err.Description, Err.HelpFile, Err.HelpContext)
    End Function
    ''' <summary>
    ''' A new row is appended when the cursor is at EOF or the current row already has a
    ''' functionality name; otherwise the blank current row is reused and filled.
    ''' </summary>
    Public Function GravaComParametros(parMenu As Object, parNomeFuncionalidade As String, parTipoOperacao As enuTipoOperacao, parDescricaoOperacao As String, Optional parIdUsuario As Integer = 0) As Boolean

        If Me.NomeFuncionalidade <> String.Empty Or EOF Then
            Me.Insert()
        End If

        Me.NomeFuncionalidade = parNomeFuncionalidade
        Me.DataLog = Now
        ' A parIdUsuario that modLCComum.IsZero treats as zero, including the default 0, falls
        ' back to glbCdUsuario.
        If Not modLCComum.IsZero(parIdUsuario) Then
            Me.IdUsuario = parIdUsuario
        Else
            Me.IdUsuario = glbCdUsuario
        End If
        Me.TipoOperacao = parTipoOperacao
        Me.DescricaoOperacao = parDescricaoOperacao

        GravaComParametros = Me.Grava(parMenu)

    End Function

    ''' <summary>
    ''' Any value other than the three enum members leaves the result Nothing.
    ''' </summary>
    Private Function funRetoraSiglaTipoOperacao(parCdTipoOperacao As Short) As String
        Select Case parCdTipoOperacao
            Case enuTipoOperacao.INC
                funRetoraSiglaTipoOperacao = "INC"
            Case enuTipoOperacao.ALT
                funRetoraSiglaTipoOperacao = "ALT"
            Case enuTipoOperacao.EXC
                funRetoraSiglaTipoOperacao = "EXC"
        End Select
    End Function
    ''' <summary>
    ''' Returns the enum value as a String (for example "EXC" gives "2"), which the TipoOperacao
    ''' getter converts back; an unrecognised code returns Nothing.
    ''' </summary>
    Private Function funRetoraCodigoTipoOperacao(parTipoOperacao As String) As String

        Select Case parTipoOperacao
            Case "INC"
                funRetoraCodigoTipoOperacao = enuTipoOperacao.INC
            Case "ALT"
                funRetoraCodigoTipoOperacao = enuTipoOperacao.ALT
            Case "EXC"
                funRetoraCodigoTipoOperacao = enuTipoOperacao.EXC
        End Select
    End Function

End Class
