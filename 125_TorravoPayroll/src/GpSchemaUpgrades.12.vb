' Brings a payroll database schema up to date: it adds missing columns to several tables, drops
' two tables, seeds the eSocial_Campo data and backfills one column inside a transaction. Each
' column step asks AuditaBaseDados whether the column is present. Only on a False answer does it
' put an ALTER TABLE statement into the shared glbSQL and run it through supCreateRecordset
' against the company database. On failure subTrataErro writes glbSQL and the current Err details
' to locFile and sets glbRelatorioCancelado, and the column methods then stop. Every add is
' guarded by its check, so a later run adds only what is still missing.
#Region "Imports"
Imports VBLibrary
Imports SULibrary
#End Region

Partial Module GpSchemaUpgrades

    ''' <summary>
    ''' Adds two columns to LOCAL, a VARCHAR(10) and an INT. Both are declared NOT NULL with a
    ''' default, so existing rows get a single space and 0 rather than NULL.
    ''' </summary>
    Public Sub subAtualizaTabela_LOCAL_5150501()
        ' The same constant feeds both the existence check and the ALTER statement, so the table
        ' name is written once per method.
        Const NomeTabela_5150501 As String = "LOCAL"

        ' codFatorRisco
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "codFatorRisco", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD codFatorRisco VARCHAR(10) NOT NULL DEFAULT ' '"
            ' glbSQL is assigned before this call so that, on failure, subTrataErro logs the exact
            ' statement that was run. The target is the company pair
            ' glbDataBaseEmpresa/glbDatabaseEmpresaODBC, unlike the eSocial_Campo query further
            ' down.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                ' Leaving here means utilizaEPC is not attempted after a failed codFatorRisco add.
                ' A later call adds codFatorRisco again only if its check still reports it
                ' missing.
                Exit Sub
            End If
        End If

        ' utilizaEPC
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "utilizaEPC", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD utilizaEPC INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds five CARGO columns in order: three INT columns defaulting to 0, then VARCHAR(20) and
    ''' VARCHAR(15) columns defaulting to a single space. Example: if the contagemEsp add fails,
    ''' dedicExcl and both VARCHAR columns are not tried in this call. A rerun finds acumCargo
    ''' present, skips it and retries from contagemEsp.
    ''' </summary>
    Public Sub subAtualizaTabela_CARGO_5150501()
        Const NomeTabela_5150501 As String = "CARGO"

        ' acumCargo
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "acumCargo", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD acumCargo INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' contagemEsp
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "contagemEsp", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD contagemEsp INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' dedicExcl
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "dedicExcl", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD dedicExcl INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        'nrDocumentoLegalExtincao
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "nrDocumentoLegalExtincao", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD nrDocumentoLegalExtincao VARCHAR(20) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' nrLeiCargoExtincao
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "nrLeiCargoExtincao", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD nrLeiCargoExtincao VARCHAR(15) NOT NULL DEFAULT ' '"
            ' This is the last step of the method, so no Exit Sub is needed. A failure is logged
            ' and the method ends anyway.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
            End If
        End If
    End Sub

    Public Sub subAtualizaTabela_VERBA_5150501()
        Const NomeTabela_5150501 As String = "VERBA"

        ' tpProcessoCP
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "tpProcessoCP", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD tpProcessoCP INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' nrProcessoCP
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "nrProcessoCP", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD nrProcessoCP VarChar(20) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' tpProcessoIRRF
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "tpProcessoIRRF", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD tpProcessoIRRF INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' nrProcessoIRRF
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "nrProcessoIRRF", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD nrProcessoIRRF VarChar(20) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' tpProcessoFGTS
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "tpProcessoFGTS", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD tpProcessoFGTS INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' nrProcessoFGTS
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "nrProcessoFGTS", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD nrProcessoFGTS VarChar(20) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' tpProcessoCS
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "tpProcessoCS", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD tpProcessoCS INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' nrProcessoCS
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "nrProcessoCS", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD nrProcessoCS VarChar(20) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' cdNaturezaRubrica
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "cdNaturezaRubrica", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD cdNaturezaRubrica INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' codIncCP
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "codIncCP", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD codIncCP INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' codIncIRRF
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "codIncIRRF", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD codIncIRRF INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' codIncFGTS
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "codIncFGTS", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD codIncFGTS INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' codIncSind
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "codIncSind", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD codIncSind INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' repDSR
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "repDSR", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD repDSR INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' rep13
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "rep13", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD rep13 INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' repFerias
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "repFerias", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD repFerias INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' repResc
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "repResc", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD repResc INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' fatorRubr
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "fatorRubr", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD fatorRubr FLOAT NOT NULL DEFAULT 0"
            ' FLOAT rather than INT, so fatorRubr can hold fractional values. The default is still
            ' 0.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' extDecisao
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "extDecisao", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD extDecisao INT NULL DEFAULT 0"
            ' Unlike the other VERBA columns, extDecisao is declared NULL. Code reading it may
            ' therefore meet NULL even though a default of 0 is given.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds four INSTALACAOFPAS columns as two INT/VARCHAR(20) pairs, the RAT pair first and the
    ''' FAP pair second. As in CARGO, the final step has no Exit Sub because nothing follows it.
    ''' </summary>
    Public Sub subAtualizaTabela_INSTALACAOFPAS_5150501()
        Const NomeTabela_5150501 As String = "INSTALACAOFPAS"

        ' TpProcessoRAT
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "tpProcessoRAT", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD tpProcessoRAT INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' CdProcessoRAT
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "cdProcessoRAT", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD CdProcessoRAT VARCHAR(20) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' TpProcessoFAP
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "tpProcessoFAP", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD TpProcessoFAP INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' CdProcessoFAP
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "cdProcessoFAP", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD CdProcessoFAP VARCHAR(20) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds nine TIPOFUNDOPREVIDENCIA columns: INT codes, a VARCHAR(50) defaulting to a single
    ''' space, four FLOAT columns (three perc* plus vlSubTeto) and one SmallInt. Each is NOT NULL,
    ''' so existing rows take the default.
    ''' </summary>
    Public Sub subAtualizaTabela_TIPOFUNDOPREVIDENCIA_5150501()
        Const NomeTabela_5150501 As String = "TIPOFUNDOPREVIDENCIA"

        ' inRPPSprincipal
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "inRPPSprincipal", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD inRPPSprincipal INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' tpPublAlvo
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "tpPublAlvo", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD tpPublAlvo INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' descSegDif
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "descSegDif", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD descSegDif VARCHAR(50) NOT NULL DEFAULT ' '"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' percSeg
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "percSeg", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD percSeg FLOAT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' percEnte
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "percEnte", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD percEnte FLOAT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' percSupl
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "percSupl", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD percSupl FLOAT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' cdPoder
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "cdPoder", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD cdPoder INT NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' subTeto
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "vlSubTeto", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD vlSubTeto FLOAT NOT NULL DEFAULT 0"
            ' The column is vlSubTeto, checked and created under that same name.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If

        ' nrIdadeMaioridade
        If Not AuditaBaseDados("GP", NomeTabela_5150501, "nrIdadeMaioridade", "", 0) Then
            ' não encontrou...Cria coluna
            glbSQL = "ALTER TABLE " & NomeTabela_5150501 & " ADD nrIdadeMaioridade SmallInt NOT NULL DEFAULT 0"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills eSocial data only when eSocial_Campo has no rows, by handing off to
    ''' clseSocialEstrutura.PopulaTabela with "02.00.00". Unlike the column steps, it queries
    ''' glbDatabase/glbDataBaseODBC rather than the company database pair. It opens a static
    ''' recordset so that EOF can be read.
    ''' </summary>
    Private Sub subAtualizaTabelas_eSocial_CAMPO_ITEM()

        ' Starts as Nothing and is used only after supCreateRecordset reports success, which is
        ' when it holds the opened result.
        Dim rec As DAORecordset = Nothing

        If Not supCreateRecordset("SELECT * FROM eSocial_Campo", 128, glbDatabase, glbDataBaseODBC, TipoRecordset.rdtRdOpenStatic, glbPlataforma, rec) Then
            Call subTrataErro()
            Exit Sub
        End If

        ' Any existing row makes the method close the recordset and stop. PopulaTabela therefore
        ' runs only against an empty eSocial_Campo, and a rerun does not call it again.
        If Not rec.EOF Then
            Call rec.Close()
            Exit Sub
        End If

        ' The recordset is closed on both paths before PopulaTabela runs, so no cursor on
        ' eSocial_Campo stays open during it.
        Call rec.Close()

        Dim esoc As New clseSocialEstrutura
        ' A False result is logged through subTrataErro. glbSQL is not assigned in this method, so
        ' the logged statement is whatever an earlier step left there.
        If Not esoc.PopulaTabela("02.00.00") Then
            Call subTrataErro()
        End If

    End Sub

    ''' <summary>
    ''' Drops EnderecoPessoaPadrao only when AuditaBaseDados returns True for it, so calling this
    ''' where the check returns False does nothing. A failed drop is logged and sets
    ''' glbRelatorioCancelado; there is no later step to skip.
    ''' </summary>
    Public Sub subExcluiTabelaEnderecoPessoaPadrao()

        If AuditaBaseDados("GP", "EnderecoPessoaPadrao", "", "", 0) Then

            glbSQL = "Drop Table EnderecoPessoaPadrao"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Same guarded drop pattern, applied to PessoaPadrao.
    ''' </summary>
    Public Sub subExcluiTabelaPessoaPadrao()

        If AuditaBaseDados("GP", "PessoaPadrao", "", "", 0) Then

            glbSQL = "Drop Table PessoaPadrao"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                Call subTrataErro()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Shared failure handler for the steps here. It prints two lines to locFile: the statement in
    ''' glbSQL, then the current Err number and message. It also sets glbRelatorioCancelado to True,
    ''' and nothing here sets it back. Because it reads Err and glbSQL when called, it must run
    ''' right after the failing call and before glbSQL is reassigned.
    ''' </summary>
    Public Sub subTrataErro()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        ' ErrorToString() with no argument gives the message of the most recent error, paired here
        ' with Err.Number.
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
    End Sub

    ''' <summary>
    ''' Adds cdAfastamentoOrigemInterr to PeriodoConcessaoSemRemun as a nullable smallint, sets any
    ''' NULL values to 0, then attaches a named default of 0. All of this runs between supBeginTrans
    ''' and supCommitTrans. The order matters: the column must exist before the UPDATE, and the
    ''' UPDATE fills existing rows that a default added afterwards would not.
    ''' </summary>
    Private Sub subAtualizaPeriodoConcessaoSemRemun()

        supBeginTrans()

        ' Uses AuditaBaseDados_AuditaDB rather than AuditaBaseDados and passes a single space as
        ' the fourth argument. The ADD runs only on a False result.
        If Not AuditaBaseDados_AuditaDB("GP", "PeriodoConcessaoSemRemun", "cdAfastamentoOrigemInterr", " ", 0) Then

            glbSQL = "ALTER TABLE PeriodoConcessaoSemRemun ADD COLUMN cdAfastamentoOrigemInterr smallint"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
                ' On failure this rolls the transaction back but carries on with the statements
                ' below instead of leaving. It does not call subTrataErro, so nothing is written
                ' to locFile.
                Call supRollback()
            End If

        End If

        ' Runs on every call, whether or not the column was just added, so a rerun also turns any
        ' later NULLs into 0. Rows that already hold a value are untouched.
        glbSQL = "UPDATE PeriodoConcessaoSemRemun SET cdAfastamentoOrigemInterr = 0 WHERE cdAfastamentoOrigemInterr IS NULL"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
            Call supRollback()
        End If

        'Defaults
        glbSQL = "Alter Table PeriodoConcessaoSemRemun ADD CONSTRAINT DefaultCdAfastOrigemInt DEFAULT 0 FOR cdAfastamentoOrigemInterr"
        ' Passes 640 instead of the 128 used elsewhere, and the empty If discards the result. A
        ' failure here is neither logged nor rolled back, for example when a constraint named
        ' DefaultCdAfastOrigemInt already exists on a rerun.
        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdtRdExecDirect, glbPlataforma) Then
        End If

        ' Reached on every path, including after a supRollback above, so the commit always runs at
        ' the end.
        supCommitTrans()

    End Sub

End Module
