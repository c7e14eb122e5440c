' Upgrades the database schema and version stamps to 5180105 inside a single transaction.
' AtualizaVersao5180105 drives the run in a fixed order. It first applies the intermediate schema
' steps: a computed date column, a rebuilt ICMovimento key, the CONFIG_CC_FEBRABAN table and SIOPE
' triggers. It then runs the eSocial update and table load for 02.04.02, applies state-specific
' TCE triggers chosen from the company's UF, and records the version. Steps report through
' Booleans and build their statements in the shared glbSQL, which subTrataErro writes to the log
' file locFile together with the current Err state. Any failing step rolls the transaction back
' and sets glbRelatorioCancelado; only a fully successful run commits.
Imports SULibrary
Imports VBLibrary

Module DatabaseVersionUpdate

    ''' <summary>
    ''' Backing field for gblCampoObrigPessoa; stays Nothing until the property is first read.
    ''' </summary>
    Private gblCampoObrigPessoaValue As clsCampoObrigPessoa

    ''' <summary>
    ''' Creates the clsCampoObrigPessoa instance on first read and returns that same instance
    ''' afterwards; assigning Nothing makes the next read build a fresh one.
    ''' </summary>
    Private Property gblCampoObrigPessoa As clsCampoObrigPessoa
        Get
            If gblCampoObrigPessoaValue Is Nothing Then
                gblCampoObrigPessoaValue = New clsCampoObrigPessoa
            End If
            Return gblCampoObrigPessoaValue
        End Get
        Set(value As clsCampoObrigPessoa)
            gblCampoObrigPessoaValue = value
        End Set
    End Property


    Public Sub AtualizaVersao5180105()

        ' Set before the handler and the transaction, so glbDtRef already holds the reference date
        ' when any step below runs.
        glbDtRef = LeDataReferencia()

        On Error GoTo Proc_Erro

        ' All schema changes below share this transaction; it is committed only on the Exit Sub
        ' path after both version stamps succeed.
        Call supBeginTrans()

        If Not VI_AtualizaVersaoIntermediaria() Then
            Call subTrataErro()
        Else

            Dim objNotificador As New clsNotificador
            Dim objAtualizaEsocial As New clseSocialAtualiza

            ' On failure this branch logs the eSocial object's own ErrSql and error details rather
            ' than calling subTrataErro, then falls through the End Ifs into Proc_Erro.
            If Not objAtualizaEsocial.Atualiza_eSocial(objNotificador, "02.04.02") Then
                VB6FileMethods.FilePrintLine6(CInt(locFile), New Object() {objAtualizaEsocial.ErrSql})
                VB6FileMethods.FilePrintLine6(CInt(locFile), New Object() {"Erro: " + CStr(objAtualizaEsocial.ErrNumber) + " - " + objAtualizaEsocial.ErrDescription})

            Else

                Dim objTabela As New clseSocialEstrutura

                If Not objTabela.PopulaTabela("02.04.02") Then
                    Call subTrataErro()
                Else

                    ' Atualiza_TCE returns no result, so only a runtime error raised inside it
                    ' reaches Proc_Erro through the handler.
                    Atualiza_TCE()

                    ' Both stamps must return True to commit; if either returns False, execution
                    ' falls through the End Ifs into Proc_Erro just as an error would.
                    If supAtualizaVersao(5180105, 5180105) Then
                        If AtualizaVersaoEmpresa(5180105, 5180105) Then
                            supCommitTrans()
                            Exit Sub
                        End If
                    End If

                End If
            End If
        End If
' Reached by runtime errors and by every unsuccessful branch above, because only the successful
' path leaves with Exit Sub.
Proc_Erro:

        supRollback()
        glbRelatorioCancelado = True

    End Sub

    Private Sub Atualiza_TCE()

        Dim objTriggerTCE_DB As clsTriggerTCE_DB

        ' SP, ES, PE, PR and RS each get their own TCE class and SC gets the FENRETEC class. Any
        ' other value, including the empty result when the state cannot be read, falls to the base
        ' clsTriggerTCE_DBClass. Every class is used through clsTriggerTCE_DB, so only
        ' AtualizaVersao is called.
        Select Case RetornaSiglaUFEmpresa()
            Case "SP"
                objTriggerTCE_DB = New clsTriggerTCESP_Versao
            Case "ES"
                objTriggerTCE_DB = New clsTriggerTCEES_Versao
            Case "PE"
                objTriggerTCE_DB = New clsTriggerTCEPE_Versao
            Case "PR"
                objTriggerTCE_DB = New clsTriggerTCEPR_Versao
            Case "SC"
                objTriggerTCE_DB = New clsTriggerFENRETEC_Versao
            Case "RS"
                objTriggerTCE_DB = New clsTriggerTCERS_Versao
            Case Else
                objTriggerTCE_DB = New clsTriggerTCE_DBClass
        End Select

        objTriggerTCE_DB.AtualizaVersao()
        objTriggerTCE_DB = Nothing

    End Sub

    ''' <summary>
    ''' Reads cdPais and cdUF from the first Empresa/Filial row and looks them up in
    ''' UnidadeFederacao to get sgUF. If no row is found at either step, nothing is assigned and the
    ''' function returns Nothing.
    ''' </summary>
    Private Function RetornaSiglaUFEmpresa() As String

        glbSQL = "SELECT * FROM Empresa, Filial WHERE Filial.cdFilial = Empresa.cdFilial "

        Dim RecEmpresaFilial As DAORecordset

        ' Not True is False, which compares equal to 0, so a True result enters the block. This
        ' query fills RecEmpresaFilial, which stays open while the second query reads through
        ' glbSnapShot.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, RecEmpresaFilial)) = 0 Then

            If Not RecEmpresaFilial.EOF Then

                glbSQL = "SELECT * FROM UnidadeFederacao"

                ' Key values are concatenated as literals; for example, cdPais 1 and cdUF 7 give
                ' "WHERE cdPais = 1 AND   cdUF =7".
                glbSQL = glbSQL & " WHERE cdPais = " & RecEmpresaFilial("cdPais").Value
                glbSQL = glbSQL & " AND   cdUF =" & RecEmpresaFilial("cdUF").Value

                ' This lookup goes to the glbDatabase connection, not the Empresa connection used
                ' by the query above.
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then Exit Function

                If Not glbSnapShot.EOF Then RetornaSiglaUFEmpresa = glbSnapShot("sgUF").Value

                glbSnapShot.Close()

            End If

            RecEmpresaFilial.Close()

        End If

    End Function

    ''' <summary>
    ''' Runs the three steps in a fixed order and stops at the first one that returns False, so each
    ''' later step runs only after every earlier one has succeeded.
    ''' </summary>
    Private Function VI_AtualizaVersaoIntermediaria() As Boolean

        If Not VI_CamposCalculadosMesAno_Escala_Historico_5180105() Then
            VI_AtualizaVersaoIntermediaria = False
            Exit Function
        End If

        If Not VI_RecriaChave_ICMovimento_5180105() Then
            VI_AtualizaVersaoIntermediaria = False
            Exit Function
        End If

        If Not VI_Recria_Versao_518_01_04_000() Then
            VI_AtualizaVersaoIntermediaria = False
            Exit Function
        End If

        VI_AtualizaVersaoIntermediaria = True

    End Function

    Private Function VI_CamposCalculadosMesAno_Escala_Historico_5180105() As Boolean

        VI_CamposCalculadosMesAno_Escala_Historico_5180105 = False

        ' The column is added only when the audit call returns False; otherwise the table is left
        ' unchanged and the function still returns True.
        If Not AuditaBaseDados_AuditaDB("GP", "ESCALA_Historico", "dtHistorico", " ", 0) Then

            ' Adding nrAno-1900 years to the base gives 1 January of nrAno, and adding nrMes-1
            ' months gives the first day of month nrMes; nrMes 3, for example, adds 2 months and
            ' lands on 1 March. The base literal reads the same whether the server parses it
            ' day-first or month-first.
            glbSQL = "ALTER TABLE ESCALA_Historico ADD " & _
                     "dtHistorico as (DATEADD(MONTH,nrMes-1, DATEADD(YEAR,nrAno-1900,'01/01/1900')))"

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  4, glbPlataforma) Then
                Call subTrataErro()
                Exit Function
            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Creates CONFIG_CC_FEBRABAN, then runs the SIOPE trigger update through the same
    ''' clsTriggerTCE_DB base as Atualiza_TCE. The function returns True once the table step
    ''' succeeds, because AtualizaVersao returns no result to check.
    ''' </summary>
    Private Function VI_Recria_Versao_518_01_04_000() As Boolean

        If Not Cria_CONFIG_CC_FEBRABAN() Then
            Return False
        End If

        Dim objTriggerSIOPE As clsTriggerTCE_DB = New clsTriggerSIOPE_Versao
        objTriggerSIOPE.AtualizaVersao()
        objTriggerSIOPE = Nothing

        Return True

    End Function

    Private Function Cria_CONFIG_CC_FEBRABAN() As Boolean

        Cria_CONFIG_CC_FEBRABAN = False

        If Not AuditaBaseDados_AuditaDB("GP", "CONFIG_CC_FEBRABAN", " ", " ", 0) Then

            ' ID is a bigint identity and the clustered primary key; CD_BANCO and
            ' CD_TIPO_CONTA_CORRENTE are required, while CD_OPERACAO allows null. An existing
            ' table is left untouched.
            glbSQL = " CREATE TABLE [dbo].[CONFIG_CC_FEBRABAN]("
            glbSQL = glbSQL & "  [ID] [bigint] IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL & "  [CD_BANCO] [int] NOT NULL, "
            glbSQL = glbSQL & "  [CD_TIPO_CONTA_CORRENTE] [int] NOT NULL, "
            glbSQL = glbSQL & "  [CD_OPERACAO] [VARCHAR](4),"
            glbSQL = glbSQL & " CONSTRAINT [PK_CONFIG_CC_FEBRABAN] PRIMARY KEY CLUSTERED "
            glbSQL = glbSQL & "( "
            glbSQL = glbSQL & "  [ID] ASC "
            glbSQL = glbSQL & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]) "

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                              4, glbPlataforma) Then
                Call subTrataErro()
                Exit Function
            End If

        End If

        Cria_CONFIG_CC_FEBRABAN = True

    End Function


    ''' <summary>
    ''' Runs only when AuditaCampoChave returns True for cdMatricula; a False result skips every
    ''' step and returns True. Each step below aborts through Proc_Erro_subTrataErro on failure,
    ''' leaving the False set here.
    ''' </summary>
    Private Function VI_RecriaChave_ICMovimento_5180105() As Boolean

        VI_RecriaChave_ICMovimento_5180105 = False

        If AuditaCampoChave("ICMovimento", "cdMatricula", 0) Then

            ' A False result leaves through the Exit Function in the Else branch with nothing
            ' logged, which makes VI_AtualizaVersaoIntermediaria fail.
            If supTrataDependenciaTabela(Nothing, glbDatabaseEmpresaODBC, glbPlataforma, "ICMovimento", "nrsequencia", 2) Then

                'Monta sql para preenchimento basde dados para não nulos
                glbSQL = " Update  ICMovimento set cdFornecedor = 0 where cdFornecedor is null"
                ' Nulls must be replaced first, because the ALTER COLUMN ... NOT NULL statements
                ' below are rejected while any null remains in the column.
                If Not supCreateRecordset(glbSQL, _
                                      640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, _
                                      glbPlataforma) Then
                    GoTo Proc_Erro_subTrataErro
                End If

                glbSQL = " Update  ICMovimento set cdContaContabil = 0 where cdContaContabil is null"
                If Not supCreateRecordset(glbSQL, _
                                      640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, _
                                      glbPlataforma) Then
                    GoTo Proc_Erro_subTrataErro
                End If

                glbSQL = " Update  ICMovimento set cdDespesa = 0 where cdDespesa is null"
                If Not supCreateRecordset(glbSQL, _
                                      640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, _
                                      glbPlataforma) Then
                    GoTo Proc_Erro_subTrataErro
                End If


                'Monta instrução sql de alteração do campos
                glbSQL = " ALTER TABLE  ICMovimento"
                glbSQL = glbSQL & " ALTER COLUMN cdContaContabil Int Not Null"

                If Not supCreateRecordset(glbSQL, _
                                      640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, _
                                      glbPlataforma) Then
                    GoTo Proc_Erro_subTrataErro
                End If

                glbSQL = " ALTER TABLE  ICMovimento"
                glbSQL = glbSQL & " ALTER COLUMN cdDespesa Int Not Null"

                If Not supCreateRecordset(glbSQL, _
                                      640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, _
                                      glbPlataforma) Then
                    GoTo Proc_Erro_subTrataErro
                End If

                glbSQL = " ALTER TABLE  ICMovimento"
                glbSQL = glbSQL & " ALTER COLUMN cdFornecedor Int Not Null"

                If Not supCreateRecordset(glbSQL, _
                                      640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, _
                                      glbPlataforma) Then
                    GoTo Proc_Erro_subTrataErro
                End If

                '   DROPA AS PRIMARY KEY DA TABELA.
                glbSQL = "SELECT *"
                ' Lists the objects whose parent is ICMovimento, such as its key constraints; the
                ' table id is found through sysindexes.
                glbSQL = glbSQL & " from sysobjects"
                glbSQL = glbSQL & " WHERE parent_obj in"
                glbSQL = glbSQL & " (Select sysindexes.id"
                glbSQL = glbSQL & " from sysindexes, sysobjects"
                glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
                glbSQL = glbSQL & " and sysobjects.name = 'ICMovimento')"

                ' If this catalogue query reports failure, the whole drop-and-rebuild block is
                ' skipped and the function still returns True.
                If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) <> 0 Then

                    ' If no child objects are found, the fallback reads every sysindexes row of
                    ' the table instead and skips rows whose Name is null.
                    If glbSnapShot.EOF Then

                        'O método anterior não funciona sempre,
                        'o melhor método é o que segue à baixo

                        glbSnapShot.Close()

                        glbSQL = "Select sysindexes.*"
                        glbSQL = glbSQL & " from sysindexes, sysobjects"
                        glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
                        glbSQL = glbSQL & " and sysobjects.name = 'ICMovimento'"

                        If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) <> 0 Then

                            While Not glbSnapShot.EOF

                                If Not IsNull(glbSnapShot("Name").Value) Then

                                    glbSQL = "ALTER TABLE ICMovimento"
                                    glbSQL = glbSQL & " DROP CONSTRAINT " & glbSnapShot("Name").Value

                                    ' Each name is tried first as a constraint and then as an
                                    ' index; only when both drops fail does the function abort.
                                    If Not supCreateRecordset(glbSQL, _
                                                          640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, _
                                                          glbPlataforma) Then

                                        glbSQL = "DROP INDEX ICMovimento." & glbSnapShot("Name").Value

                                        If Not supCreateRecordset(glbSQL, _
                                                          640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, _
                                                          glbPlataforma) Then
                                            GoTo Proc_Erro_subTrataErro
                                        End If

                                    End If

                                End If

                                glbSnapShot.MoveNext()

                            End While

                        End If

                    Else
                        '(Segue da rotina a anterior equivalente à à baixo)
                        Do While Not glbSnapShot.EOF

                            ' Applies the same two-stage drop to each child object returned by the
                            ' first query.
                            glbSQL = "ALTER TABLE ICMovimento"
                            glbSQL = glbSQL & " DROP CONSTRAINT " & glbSnapShot("Name").Value

                            If Not supCreateRecordset(glbSQL, _
                                                  640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, _
                                                  glbPlataforma) Then

                                glbSQL = "DROP INDEX ICMovimento." & glbSnapShot("Name").Value

                                If Not supCreateRecordset(glbSQL, _
                                                  640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, _
                                                  glbPlataforma) Then
                                    GoTo Proc_Erro_subTrataErro
                                End If

                            End If

                            glbSnapShot.MoveNext()

                        Loop
                    End If

                    'Close recordset
                    glbSnapShot.Close()

                    'ACRESCENTA CAMPO E CRIA CHAVE PRIMARIA
                    glbSQL = "alter Table ICMovimento add ID bigint IDENTITY(1,1) NOT NULL PRIMARY KEY"

                    ' A table can hold only one primary key, so this succeeds only after the old
                    ' key was dropped above; existing rows receive IDENTITY values starting at 1.
                    If Not supCreateRecordset(glbSQL, _
                                          640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, _
                                          glbPlataforma) Then
                        GoTo Proc_Erro_subTrataErro
                    End If

                    'CRIA CHAVE UNICA PARA TABELA
                    glbSQL = " CREATE NONCLUSTERED INDEX CHICMovimento ON ICMovimento"
                    ' The index covers the fifteen columns listed below. It is not declared
                    ' UNIQUE, so rows that repeat all of these values are accepted and only ID is
                    ' enforced as unique.
                    glbSQL = glbSQL & " ("
                    glbSQL = glbSQL & "  nrAnoExercicio ASC,"
                    glbSQL = glbSQL & "  nrMesExercicio ASC,"
                    glbSQL = glbSQL & "  cdMatricula ASC,"
                    glbSQL = glbSQL & "  sqContrato ASC,"
                    glbSQL = glbSQL & "  cdTipoIntegracao ASC,"
                    glbSQL = glbSQL & "  cdVerba ASC,"
                    glbSQL = glbSQL & "  cdVerbaRetencao ASC,"
                    glbSQL = glbSQL & "  cdTipoDespesa ASC,"
                    glbSQL = glbSQL & "  dtLancamento ASC,"
                    glbSQL = glbSQL & "  idLancamento ASC,"
                    glbSQL = glbSQL & "  tpNatureza ASC,"
                    glbSQL = glbSQL & "  inRetificacao ASC,"
                    glbSQL = glbSQL & "  tpCalculo ASC,"
                    glbSQL = glbSQL & "  sqHabilitacao ASC,"
                    glbSQL = glbSQL & "  cdCategoriaRetencao ASC)"

                    If Not supCreateRecordset(glbSQL, _
                                          640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, _
                                          glbPlataforma) Then
                        GoTo Proc_Erro_subTrataErro
                    End If

                End If

            Else
                Exit Function
            End If

        End If

        VI_RecriaChave_ICMovimento_5180105 = True

        Exit Function

' Every failed statement in this function jumps here; the failing glbSQL is logged and the
' function returns the False set at its start.
Proc_Erro_subTrataErro:

        Call subTrataErro()

    End Function

    ''' <summary>
    ''' Appends two lines to locFile: the last statement held in glbSQL, then the current Err number
    ''' and description. The number is 0 when no runtime error has been recorded.
    ''' </summary>
    Private Sub subTrataErro()

        VB6FileMethods.FilePrintLine6(CInt(locFile), New Object() {glbSQL})
        VB6FileMethods.FilePrintLine6(CInt(locFile), New Object() {"Erro: " & Err.Number & " - " & Err.Description})

    End Sub


    ''' <summary>
    ''' Runs parSQL with option 128 on the glbDataBaseODBC connection and reports success as a
    ''' Boolean instead of raising.
    ''' </summary>
    Private Function zzzExecutaSqlGPG(ByVal parSQL As String) As Boolean

        zzzExecutaSqlGPG = False

        If supExecutaSQL(parSQL, 128, glbDataBaseODBC) Then
            zzzExecutaSqlGPG = True
        End If

    End Function

    ''' <summary>
    ''' Runs parSQL the same way as zzzExecutaSqlGPG, but turns a failure into a raised error
    ''' through zzzThrowErr.
    ''' </summary>
    Private Sub zzzExecutaSql(ByVal parSQL As String)

        If supExecutaSQL(parSQL, 128, glbDataBaseODBC) = False Then
            Call zzzThrowErr()
        End If

    End Sub

    Private Sub zzzThrowErr()
        ' -2147221504 is vbObjectError, the base for user-defined error numbers; the description
        ' comes from glbMensagemErroODBC.
        Err.Raise(-2147221504, "", glbMensagemErroODBC, Nothing, Nothing)
    End Sub

End Module
