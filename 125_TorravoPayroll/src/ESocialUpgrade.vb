' Upgrades the databases to version 5180110 for eSocial, all inside one transaction. It applies
' the eSocial layout and table codes, then adds a unique eSocial registration column to employees
' and fills it row by row. It also clears arrival dates for people whose nationality is flagged
' Brazilian, drops leftover OLD_ judicial process columns and seeds six start-date parameters. The
' schema and data helpers check what already exists, so
' AtualizaVersao5180110_chamada_na_versao_5180112 can repeat them from a later upgrade. Helper
' failures are only logged to locFile through subTrataErro, while layout failures, runtime errors
' or a failed version record roll everything back.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.vb6
Imports VBLibrary.DAO
Imports SULibrary
Imports SULibrary.SUAdmissao
Imports SULibrary.SUConstantes
Imports SULibrary.SUMensagem
Imports SULibrary.SUControleString
Imports SULibrary.SUControleBarraStatus
Imports SULibrary.SUDeclaracoesGlobais
Imports SULibrary.SUControleEstrutura
Imports SULibrary.SURelatorio
Imports SULibrary.SUTipos
Imports SULibrary.SUControleArquivoTXT
Imports SULibrary.View
Imports SULibrary.SULIB
Imports SULibrary.SUSQL

Module ESocialUpgrade

    Public Sub AtualizaVersao5180110()

        glbDtRef = LeDataReferencia

        ' From here on, any runtime error jumps to TrataErro and rolls back the whole transaction,
        ' including one raised inside the private helpers called below.
        On Error GoTo TrataErro

        ' Opens the transaction that supCommitTrans or supRollback closes at the end of this
        ' routine.
        supBeginTrans()


        '-----------------------------------------------------------------------------
        Dim objNotificador As clsNotificador
        Dim objAtualizaESocial As New clseSocialAtualiza
        Dim objAtualizaTabelaESocial As New clseSocialEstrutura

        objNotificador = New clsNotificador

        ' LAYOUT DO ESOCIAL =================================================================================
        If Not objAtualizaESocial.Atualiza_eSocial(objNotificador, "02.04.02") Then
            ' A layout failure logs the object's own SQL and error details rather than glbSQL,
            ' then abandons the upgrade.
            VB6FileMethods.FilePrintLine6(locFile, objAtualizaESocial.ErrSql)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(objAtualizaESocial.ErrNumber) & " - " & CStr(objAtualizaESocial.ErrDescription))
            GoTo TrataErro
        End If
        'Carrega os códigos das Tabelas
        If Not objAtualizaTabelaESocial.PopulaTabela("02.04.02") Then
            ' subTrataErro logs whatever glbSQL holds at this moment together with the current Err
            ' values.
            subTrataErro()
            GoTo TrataErro
        End If
        '----------------------------------------------------------------------------------------------------

        ' eSocial =============================================================================
        CriarSequenceMatriculaEsocial()
        ' Acts only when the column is missing, so a rerun leaves existing registration values
        ' untouched.
        CriarCamposCdMatriculaEsocial()

        subRemoveDataChegadaEstrangeiroPessoaBrasileira()
        VI_Remove_OLDs_Funcionario()

        CriarDatasTemporariasObrigatoriedadesESocial()
        '--------------------------------------------------------------------------------------

        If supAtualizaVersao(5180110, 5180110) Then
            If AtualizaVersaoEmpresa(5180110, 5180110) Then
                Call supCommitTrans()
                Exit Sub
            End If
        End If

' Reached by an explicit GoTo, by a runtime error, or by falling through when version recording
' fails.
TrataErro:
        Call supRollback()
        glbRelatorioCancelado = True
    End Sub

    ''' <summary>
    ''' Especificamente para caso da 5180110 (1o upgrade da versao 5180110) ser incoerente-
    '''  e esta rotina invocada no upgrade da versao 5180112
    '''  (mesma coisa q faz o metodo AtualizaVersao5180110)
    ''' /// ATENCAO AO ADD NOVO METODO AQUI QUE SERĀ CHAMADO POR OUTROS UPGRADES...
    ''' /// PARA EVITAR DUAS VEZES O MESMO UPGRADE DENTRO DA VERSAO 5180110
    ''' /// NAO DEIXA-LO AQUI, MAS CHAMA-LO NO ORIGINAL
    ''' </summary>
    Public Sub AtualizaVersao5180110_chamada_na_versao_5180112()
        ' Has no transaction or error handler of its own, so it depends on the caller's. Unlike
        ' AtualizaVersao5180110, it skips the layout and table-code steps.
        CriarSequenceMatriculaEsocial()
        CriarCamposCdMatriculaEsocial()
        subRemoveDataChegadaEstrangeiroPessoaBrasileira()
        VI_Remove_OLDs_Funcionario()

        CriarDatasTemporariasObrigatoriedadesESocial()
    End Sub

    Private Sub CriarSequenceMatriculaEsocial()
        ' Searches sys.objects for a sequence object (type 'SO') with this name; zero rows means
        ' the sequence still has to be created.
        glbSQL = "SELECT * From sys.objects WHERE object_id = OBJECT_ID('SEQ_MATRICULA_ESOCIAL') AND type = 'SO'"

        Dim blnVazia As Boolean = False

        ' If the lookup itself fails, blnVazia stays False and the CREATE is skipped.
        If supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.R_SNAPSHOT, glbPlataforma, snpWork) Then
            If snpWork.RecordCount = 0 Then
                blnVazia = True
            Else
                blnVazia = False
            End If
        End If
        If blnVazia Then
            glbSQL = "CREATE SEQUENCE SEQ_MATRICULA_ESOCIAL START WITH 1 INCREMENT BY 1"
            supExecutaSQL(glbSQL, 128, glbDataBaseODBC)
        End If

    End Sub
    ''' <summary>
    ''' Gives every FUNCIONARIO row, identified by cdMatricula plus SqContrato, an eSocial
    ''' registration value with one UPDATE per row. A failed UPDATE is logged and the loop moves on
    ''' to the next row.
    ''' </summary>
    Private Sub AtualizaMatriculaFuncionarioEsocial()
        Dim ctn As clsContainer = New clsContainer
        Dim strMatriculaEsocial As String = ""
        Dim strSQL As String = " SELECT cdMatricula,SqContrato FROM FUNCIONARIO "
        ctn.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0, False)
        ctn.MoveFirst()

        While Not ctn.EOF
            ' Each row gets its own call to RecuperarMatriculaEsocial, whose result is wrapped in
            ' # characters and placed into the SQL text as it is.
            strMatriculaEsocial = "#" & RecuperarMatriculaEsocial() & "#"
            glbSQL = "         UPDATE FUNCIONARIO "
            glbSQL = glbSQL & "   SET CD_MATRICULA_ESOCIAL = " & strMatriculaEsocial
            glbSQL = glbSQL & " WHERE cdMatricula = " & ctn.Fields("cdMatricula").AsString
            glbSQL = glbSQL & "   AND  sqContrato = " & ctn.Fields("SqContrato").AsString
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                subTrataErro()
            End If

            ctn.MoveNext()
        End While
    End Sub


    Private Sub CriarCamposCdMatriculaEsocial()
        ' The whole block runs only when the audit reports the column absent, which keeps this
        ' step repeatable.
        If Not AuditaBaseDados_AuditaDB("GP", "FUNCIONARIO", "CD_MATRICULA_ESOCIAL", "", 0) Then
            ' The column is added as nullable first, because existing rows have no value yet.
            glbSQL = "ALTER TABLE FUNCIONARIO ADD CD_MATRICULA_ESOCIAL VARCHAR(30) "
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                subTrataErro()
            End If

            'loop na tabela de funcionarios -> update estrutura esocial
            AtualizaMatriculaFuncionarioEsocial()

            ' NOT NULL can only be applied after the loop above has filled every row. If a row is
            ' left empty, this ALTER fails, the failure is logged and the next step still runs.
            glbSQL = "ALTER TABLE FUNCIONARIO ALTER COLUMN CD_MATRICULA_ESOCIAL VARCHAR(30) NOT NULL "
            If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                subTrataErro()
            End If


            ' The constraint succeeds only if every generated value differs; duplicates make it
            ' fail, and that failure is logged.
            glbSQL = "ALTER TABLE FUNCIONARIO ADD UNIQUE (CD_MATRICULA_ESOCIAL)"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
            End If

        End If
    End Sub

    Private Sub VI_Remove_OLDs_Funcionario()
        ' Each of the four table/column pairs is dropped only when the audit finds it. The first
        ' failed drop is logged and the remaining drops are skipped.
        If AuditaBaseDados_AuditaDB("GP", "FUNCIONARIO", "OLD_NRPROCESSOJUDICIALADMISSAO", "", 0) <> 0 Then
            glbSQL = "ALTER TABLE FUNCIONARIO DROP COLUMN OLD_NRPROCESSOJUDICIALADMISSAO"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        If AuditaBaseDados_AuditaDB("GP", "FUNCIONARIO", "OLD_NRPROCESSOJUDICIALREINTEGRACAO", "", 0) <> 0 Then
            glbSQL = "ALTER TABLE FUNCIONARIO DROP COLUMN OLD_NRPROCESSOJUDICIALREINTEGRACAO"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        If AuditaBaseDados_AuditaDB("GP", "FUNCIONARIOPADRAO", "OLD_NRPROCESSOJUDICIALADMISSAO", "", 0) <> 0 Then
            glbSQL = "ALTER TABLE FUNCIONARIOPADRAO DROP COLUMN OLD_NRPROCESSOJUDICIALADMISSAO"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        If AuditaBaseDados_AuditaDB("GP", "FUNCIONARIOPADRAO", "OLD_NRPROCESSOJUDICIALREINTEGRACAO", "", 0) <> 0 Then
            glbSQL = "ALTER TABLE FUNCIONARIOPADRAO DROP COLUMN OLD_NRPROCESSOJUDICIALREINTEGRACAO"
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
                Exit Sub
            End If
        End If
    End Sub

    Private Sub subRemoveDataChegadaEstrangeiroPessoaBrasileira()
        ' Clears dtanochegada for every person whose nationality has InNacionalidadeBrasileira =
        ' 'S'. The non-null filter means a rerun matches no rows that were already cleared.
        glbSQL = " Update P set p.dtanochegada = NULL"
        glbSQL += " from Pessoa P"
        glbSQL += " inner join nacionalidade N on (P.CdNacionalidade = N.CdNacionalidade )"
        glbSQL += " Where Not P.dtanochegada Is Null"
        glbSQL += " and N.InNacionalidadeBrasileira = 'S'"
        If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
            subTrataErro()
        End If
    End Sub

    ''' <summary>
    ''' Seeds six Chave/Valor rows in eSocial_Parametros_Extrator: three start dates for the
    ''' restricted production environment and three for production. Each row is inserted only when
    ''' its Chave is absent, so existing values are never overwritten.
    ''' </summary>
    Private Sub CriarDatasTemporariasObrigatoriedadesESocial()
        '@TemporarioESocial

        If Not supConsultaSQL(" select * from eSocial_Parametros_Extrator WHERE Chave = 'DataInicioTabelas_Restrito' ", 0, glbDataBaseODBC, snpWork) Then
            subTrataErro()
        Else
            ' Any existing row for the key counts as present, whatever its Valor.
            If Not (snpWork.RecordCount > 0) Then
                If Not supExecutaSQL(" INSERT INTO eSocial_Parametros_Extrator(Chave, Valor, Observacao) " &
                                    " Values ('DataInicioTabelas_Restrito', '10/01/2017', 'Data definida no faseamento para eventos de TABELA em ambiente de PRODUÇÃO RESTRITA. " &
                                            "Esse campo é temporário e será excluído quando tivermos uma tela específica para parametrizar estas datas')  ",
                                    0, glbDataBaseODBC) Then
                    subTrataErro()
                End If
            End If
        End If

        If Not supConsultaSQL(" select * from eSocial_Parametros_Extrator WHERE Chave = 'DataInicioNaoPeriodicos_Restrito' ", 0, glbDataBaseODBC, snpWork) Then
            subTrataErro()
        Else
            If Not (snpWork.RecordCount > 0) Then
                If Not supExecutaSQL(" INSERT INTO eSocial_Parametros_Extrator(Chave, Valor, Observacao) " &
                                    " Values ('DataInicioNaoPeriodicos_Restrito', '01/03/2017', 'Data definida no faseamento para eventos NÃO-PERIÓDICOS em ambiente de PRODUÇÃO RESTRITA. " &
                                        "Esse campo é temporário e será excluído quando tivermos uma tela específica para parametrizar estas datas') ",
                                    0, glbDataBaseODBC) Then
                    subTrataErro()
                End If
            End If
        End If

        If Not supConsultaSQL(" select * from eSocial_Parametros_Extrator WHERE Chave = 'DataInicioPeriodicos_Restrito' ", 0, glbDataBaseODBC, snpWork) Then
            subTrataErro()
        Else
            If Not (snpWork.RecordCount > 0) Then
                If Not supExecutaSQL(" INSERT INTO eSocial_Parametros_Extrator(Chave, Valor, Observacao) " &
                                    " Values ('DataInicioPeriodicos_Restrito', '01/05/2017', 'Data definida no faseamento para eventos PERIÓDICOS em ambiente de PRODUÇÃO RESTRITA. " &
                                        "Esse campo é temporário e será excluído quando tivermos uma tela específica para parametrizar estas datas')",
                                    0, glbDataBaseODBC) Then
                    subTrataErro()
                End If
            End If
        End If


        '-- Aqui começa TABELA OF GRUPO 2 para ambiente de PRODUÇÃO ou PRODUÇÃO RESTRITO
        If Not supConsultaSQL(" select * from eSocial_Parametros_Extrator WHERE Chave = 'DataInicioTabelas_Producao' ", 0, glbDataBaseODBC, snpWork) Then
            subTrataErro()
        Else
            If Not (snpWork.RecordCount > 0) Then
                If Not supExecutaSQL(" INSERT INTO eSocial_Parametros_Extrator(Chave, Valor, Observacao) " &
                                     " Values ('DataInicioTabelas_Producao', '16/07/2018', 'Data definida no faseamento para eventos de TABELA " &
                                             "em ambiente de PRODUÇÃO. Atualmente considerando apenas o GRUPO 2 pois só temos clientes deste grupo " &
                                                "em PRODUÇÃO. Esse campo é temporário e será excluído quando tivermos uma tela específica para parametrizar estas datas') ",
                                     0, glbDataBaseODBC) Then
                    subTrataErro()
                End If
            End If
        End If

        If Not supConsultaSQL(" select * from eSocial_Parametros_Extrator WHERE Chave = 'DataInicioNaoPeriodicos_Producao' ", 0, glbDataBaseODBC, snpWork) Then
            subTrataErro()
        Else
            If Not (snpWork.RecordCount > 0) Then
                If Not supExecutaSQL(" INSERT INTO eSocial_Parametros_Extrator(Chave, Valor, Observacao) " &
                                     " Values ('DataInicioNaoPeriodicos_Producao', '10/10/2018', 'Data definida no faseamento para eventos NÃO-PERIÓDICOS " &
                                             "em ambiente de PRODUÇÃO. Atualmente considerando apenas o GRUPO 2 pois só temos clientes deste grupo " &
                                                "em PRODUÇÃO. Esse campo é temporário e será excluído quando tivermos uma tela específica para parametrizar estas datas') ",
                                     0, glbDataBaseODBC) Then
                    subTrataErro()
                End If
            End If
        End If

        If Not supConsultaSQL(" select * from eSocial_Parametros_Extrator WHERE Chave = 'DataInicioPeriodicos_Producao' ", 0, glbDataBaseODBC, snpWork) Then
            subTrataErro()
            ' A failed lookup here also leaves the routine, but nothing follows this last key
            ' anyway.
            Exit Sub
        Else
            If Not (snpWork.RecordCount > 0) Then
                If Not supExecutaSQL(" INSERT INTO eSocial_Parametros_Extrator(Chave, Valor, Observacao) " &
                                     " Values ('DataInicioPeriodicos_Producao', '10/01/2019', 'Data definida no faseamento para eventos PERIÓDICOS " &
                                             "em ambiente de PRODUÇÃO. Atualmente considerando apenas o GRUPO 2 pois só temos clientes deste grupo " &
                                            "em PRODUÇÃO. Esse campo é temporário e será excluído quando tivermos uma tela específica para parametrizar estas datas') ",
                                     0, glbDataBaseODBC) Then
                    subTrataErro()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes glbSQL and the Err number and description to locFile without raising, so the caller
    ''' carries on after logging.
    ''' </summary>
    Private Sub subTrataErro()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & Err.Description)
    End Sub

End Module
