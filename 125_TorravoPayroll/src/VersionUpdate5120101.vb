' Brings a company database up to version 5120101. It adds a zero-filled HistoricoRescisao column,
' creates ICCfgCategoriaEconomica with six default codes, copies dtInicio into blank
' MovimentoFrequencia end dates, and then records the version. Each schema step runs only when
' AuditaBaseDados returns False for its table and column, so a repeat run skips steps already
' applied. A failing statement is written to locFile with its error and sets
' glbRelatorioCancelado. The entry point shows a translated error message when a runtime error
' occurs or either version-recording call fails.
Imports SULibrary
Imports VBLibrary

Module VersionUpdate5120101

    ''' <summary>
    ''' Public and not guarded by AuditaBaseDados, so it runs on every call; the WHERE clause keeps
    ''' it to rows still holding the placeholder date.
    ''' </summary>
    Public Sub VI_AtualizaRegistrosMovimentoFrequencia()
        glbSQL = "Update MovimentoFrequencia set dtFim = dtInicio"
        ' 1899-12-30 00:00 is day zero of the VB/OLE date scale, so this matches end dates that
        ' were stored as an empty date rather than a real one.
        glbSQL &= " WHERE dtFim = '1899-12-30 00:00:00.000'"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenDynaset, glbPlataforma)
    End Sub

    ''' <summary>
    ''' Adds the integer column and then sets it to 0 in every existing row. If the ALTER fails, the
    ''' method returns before the UPDATE, so the UPDATE never runs against a missing column.
    ''' </summary>
    Private Sub subCriaCampo160704()

        Dim strSQLSintaxe As String = ""

        If Not AuditaBaseDados("GP", "HistoricoRescisao", "NrDiasAdicionaisAvisoPrevio", "", 0) Then

            'Cria campo novo atrelado a nova tabela
            strSQLSintaxe = "ALTER TABLE HistoricoRescisao ADD NrDiasAdicionaisAvisoPrevio INTEGER  "

            If Not supCreateRecordset(strSQLSintaxe, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenDynaset, glbPlataforma) Then
                ' The failed statement is logged first, then the error number and text left in Err
                ' by the failing call.
                VB6FileMethods.FilePrintLine6(locFile, strSQLSintaxe)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                ' Marks the run as cancelled for the caller; AtualizaVersao5120101 does not read
                ' this flag before recording the version.
                glbRelatorioCancelado = True
                Exit Sub
            End If

            'Atualiza todos os registros com preenchimento 0
            strSQLSintaxe = "UPDATE HistoricoRescisao SET NrDiasAdicionaisAvisoPrevio = 0"

            If Not supCreateRecordset(strSQLSintaxe, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, strSQLSintaxe)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If

    End Sub

    ''' <summary>
    ''' Creates a one-column table and seeds it with six codes, one INSERT at a time. The first
    ''' failure stops the sequence, and any rows already inserted stay in place. The existence check
    ''' looks only at the table, so a later run will not add codes that were skipped.
    ''' </summary>
    Private Sub subCriaTabela159713() ' CreateTable159713

        Dim strSintaxe As String = ""

        If Not AuditaBaseDados("GP", "ICCfgCategoriaEconomica", "", "", 0) Then

            'Cria tabela 
            strSintaxe = "CREATE TABLE ICCfgCategoriaEconomica (cdCategoriaEconomica VARCHAR(8))"

            If Not supCreateRecordset(strSintaxe, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, strSintaxe)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            'Inserir itens padrões da tabela
            strSintaxe = "INSERT INTO ICCfgCategoriaEconomica (cdCategoriaEconomica) values ('3190') "

            If Not supCreateRecordset(strSintaxe, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, strSintaxe)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            'Inserir itens padrões da tabela
            strSintaxe = "INSERT INTO ICCfgCategoriaEconomica (cdCategoriaEconomica) values ('3191') "

            If Not supCreateRecordset(strSintaxe, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, strSintaxe)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            'Inserir itens padrões da tabela
            strSintaxe = "INSERT INTO ICCfgCategoriaEconomica (cdCategoriaEconomica) values ('3120') "

            If Not supCreateRecordset(strSintaxe, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, strSintaxe)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            'Inserir itens padrões da tabela
            strSintaxe = "INSERT INTO ICCfgCategoriaEconomica (cdCategoriaEconomica) values ('3150') "

            If Not supCreateRecordset(strSintaxe, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, strSintaxe)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            'Inserir itens padrões da tabela
            strSintaxe = "INSERT INTO ICCfgCategoriaEconomica (cdCategoriaEconomica) values ('33900101') "

            If Not supCreateRecordset(strSintaxe, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, strSintaxe)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            'Inserir itens padrões da tabela
            strSintaxe = "INSERT INTO ICCfgCategoriaEconomica (cdCategoriaEconomica) values ('33903607') "

            If Not supCreateRecordset(strSintaxe, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, strSintaxe)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs the steps in a fixed order: the column, the table, the date fix, and then the version
    ''' record. The method exits quietly only when both supAtualizaVersao and AtualizaVersaoEmpresa
    ''' return True; every other path falls through to TrataErro.
    ''' </summary>
    Public Sub AtualizaVersao5120101()

        ' Any runtime error in the called steps jumps straight to TrataErro, and the remaining
        ' steps are skipped.
        On Error GoTo TrataErro

        Call subCriaCampo160704()
        Call subCriaTabela159713()

        Call VI_AtualizaRegistrosMovimentoFrequencia()

        ' Both calls receive 5120101 as their two arguments; if either returns False, control
        ' drops into the message below.
        If supAtualizaVersao(5120101, 5120101) Then
            If AtualizaVersaoEmpresa(5120101, 5120101) Then
                Exit Sub
            End If
        End If

TrataErro:

        ' Shows the translated error text as a critical message box; no retry follows.
        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)

    End Sub

End Module
