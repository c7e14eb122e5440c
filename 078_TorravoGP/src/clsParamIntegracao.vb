' Reads and writes the single row of integration parameters in table GPEDUPARAMETROS, keeping its
' fields in one container shared by both methods. Carrega fills that container from the table's
' first row, and Grava writes the container back through a clsContainerDB update and then records
' a log entry. The log entry's prefix comes from funVerificaLog, which checks whether the table
' holds any row.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Friend Class clsParamIntegracao

    Private glfDadosCache As SULibrary.clsContainer

    ''' <summary>
    ''' Created lazily, so the getter never returns Nothing: assigning Nothing only means the next
    ''' read gets a fresh, empty container.
    ''' </summary>
    Public Property glfDados As SULibrary.clsContainer
        Get
            If glfDadosCache Is Nothing Then
                glfDadosCache = New SULibrary.clsContainer
            End If
            Return glfDadosCache
        End Get
        Set(ByVal value As SULibrary.clsContainer)
            glfDadosCache = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only alias that returns the same container as glfDados.
    ''' </summary>
    Public ReadOnly Property Dados As SULibrary.clsContainer
        Get
            Return glfDados
        End Get
    End Property

    ''' <summary>
    ''' Returns True only when the update executes and the log call also returns True; every other
    ''' path leaves the default False, and parMensagemErro is set only when Executar fails.
    ''' </summary>
    Public Function Grava(ByRef parMensagemErro As String, parSbbButtonBar As Object) As Boolean
        Dim clsContainer As clsContainerDB

        clsContainer = New clsContainerDB
        Try

            clsContainer.InicializarDB("GPEDUPARAMETROS", glbDatabaseEmpresaODBC, 2)

            clsContainer.CamposChave = ""
            clsContainer.Servico = enumContainerDBServico.enuUpdate
            ' The update's field values are copied from the container that Carrega filled, so
            ' Carrega (or direct assignments to glfDados) must come first.
            clsContainer.Data.LoadFromContainer(Me.glfDados, "", False)

            If Not clsContainer.Executar() Then
                parMensagemErro = "Erro ao gravar na tabela GPEDUPARAMETROS."
            Else
                ' parSbbButtonBar is typed Object, so its Menu member is resolved at run time.
                ' funVerificaLog runs after the update, so its prefix reflects the table after the
                ' write.
                If supLogAtualizacao(parSbbButtonBar.Menu, funVerificaLog() + " GPEDUPARAMETROS") Then
                    Grava = True
                End If
            End If

            clsContainer = Nothing

        Catch ex As Exception
            ' Exceptions are shown in a message box rather than returned in parMensagemErro, and
            ' the function then returns False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    Public Function Carrega() As Boolean
        Dim vlstrSQl As String
        vlstrSQl = "           SELECT TOP 1 * FROM GPEDUPARAMETROS"

        ' TOP 1 limits the load to one row whatever the table holds, and the result is passed
        ' straight through from LoadFromSQL.
        Carrega = glfDados.LoadFromSQL(vlstrSQl, glbDatabaseEmpresaODBC, 0, False)

    End Function

    ' FUNÇÃO PARA RETORNAR SE SERÁ FEITA INCLUSÃO OU ALTERAÇÃO

    '--------------------------------------------------------------------------
    Private Function funVerificaLog() As String
        '--------------------------------------------------------------------------
        ' Descrição: ################################################################
        ' E para verificar se vai fazer inserção ou alteração na tabela LOG 
        ' Retorno: string com "INC" - inclusão ou "ALT" - alteração "" para erro
        '--------------------------------------------------------------------------
        Dim vlrst As DAORecordset = Nothing
        Dim vllngRetorno As Long


        funVerificaLog = ""

        glbSQL = "SELECT * FROM GPEDUPARAMETROS"

        vllngRetorno = supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Sybase, SULibrary.modSUSQL.glbPlataforma, vlrst)

        ' Not on a Long is bitwise, so this test passes only when the call returns -1; for example
        ' 0 gives Not 0 = -1, so the function returns "".
        If (Not vllngRetorno) = 0 Then

            If Not vlrst.EOF Then
                funVerificaLog = "ALT"
            Else
                funVerificaLog = "INC"
            End If
            vlrst.Close()

        End If

    End Function

End Class
