' Brings a company database up to version 5120202. It adds columns to MovimentoVariavel,
' Funcionario and MotivoAfastamento, creates and seeds InstalacaoValeTranspPercursos, and then
' records the version. Each step runs only when AuditaBaseDados returns False for its table or
' column. The new table's seed row is chosen from InstalacaoValeTransporte through the shared
' glbSnapShot. Failures are logged to locFile and set glbRelatorioCancelado but do not stop the
' later statements.
Imports SULibrary
Imports VBLibrary

Module VersionUpdate5120202

    Public Sub AtualizaVersao5120202()

        glbDtRef = LeDataReferencia()

        On Error GoTo TrataErro

        ' The four steps are independent; this order only decides which errors are logged first.
        Call subAtualizaTabelaMovimentoVariavel()
        Call AddFuncionarioCopiaContrato()
        Call AddMotivoAfastamentoOcorrencias()
        Call subAtualizaTabelaInstalacaoValeTranspPercursos()

        If supAtualizaVersao(5120202, 5120202) Then
            If AtualizaVersaoEmpresa(5120202, 5120202) Then
                Exit Sub
            End If
        End If

TrataErro:

        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)

    End Sub

    ''' <summary>
    ''' Adds nrMesesAcumulados and sets it to 0 in every existing row, even if the ALTER failed.
    ''' </summary>
    Public Sub subAtualizaTabelaMovimentoVariavel()

        If Not AuditaBaseDados("GP", "MovimentoVariavel", "nrMesesAcumulados", "", 0) Then

            'Cria campo novo atrelado a nova tabela
            glbSQL = " ALTER TABLE MovimentoVariavel ADD nrMesesAcumulados SmallInt "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            'Atualiza todos os registros com preenchimento 0
            glbSQL = "UPDATE MovimentoVariavel SET nrMesesAcumulados = 0"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds a Datetime column with no backfill, so existing employees keep whatever the database
    ''' assigns to a new column.
    ''' </summary>
    Public Sub AddFuncionarioCopiaContrato()

        If Not AuditaBaseDados("GP", "Funcionario", "dtCopiaContrato", "", 0) Then

            'Cria campo novo atrelado a nova tabela
            glbSQL = " ALTER TABLE Funcionario ADD dtCopiaContrato Datetime "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Checks the two columns separately, so one can be added when the other already exists.
    ''' Neither column is filled after being added.
    ''' </summary>
    Public Sub AddMotivoAfastamentoOcorrencias()

        If Not AuditaBaseDados("GP", "MotivoAfastamento", "nrOcorrencias", "", 0) Then

            'Cria campo novo atrelado a nova tabela
            glbSQL = " ALTER TABLE MotivoAfastamento ADD nrOcorrencias SMALLINT "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        If Not AuditaBaseDados("GP", "MotivoAfastamento", "inAcaoOcorrencias", "", 0) Then

            'Cria campo novo atrelado a nova tabela
            glbSQL = " ALTER TABLE MotivoAfastamento ADD inAcaoOcorrencias SMALLINT "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Creates a range table keyed on (NroPercursosDe, NroPercursosAte) and seeds it with one
    ''' range, 1 to 99. The discount in that row comes from InstalacaoValeTransporte when that table
    ''' has rows, and is 0 otherwise. Every statement runs even if an earlier one failed.
    ''' </summary>
    Public Sub subAtualizaTabelaInstalacaoValeTranspPercursos()

        If Not AuditaBaseDados("GP", "InstalacaoValeTranspPercursos", "", "", 0) Then

            glbSQL = " CREATE TABLE InstalacaoValeTranspPercursos ("
            glbSQL &= " NroPercursosDe SMALLINT NOT NULL,"
            glbSQL &= " NroPercursosAte SMALLINT NOT NULL,"
            glbSQL &= " PercLimiteDesconto FLOAT) "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' WITH NOCHECK, CLUSTERED and ON [PRIMARY] are SQL Server syntax.
            glbSQL = " ALTER TABLE InstalacaoValeTranspPercursos WITH NOCHECK "
            glbSQL &= " ADD CONSTRAINT PK_InstalacaoValeTranspPercursos "
            glbSQL &= " PRIMARY KEY CLUSTERED (NroPercursosDe, NroPercursosAte) ON [PRIMARY] "

            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' The EOF test below relies on glbSnapShot holding this query's result.
            glbSQL = "Select * from InstalacaoValeTransporte"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpneSnapshotDB, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "INSERT INTO InstalacaoValeTranspPercursos (NroPercursosDe, NroPercursosAte, PercLimiteDesconto)"

            ' For example, if InstalacaoValeTransporte is empty, one row (1, 99, 0) is inserted
            ' for each Empresa row. If it has a row with CdLotacao 0 and pcValeTransporte 6, the
            ' seed row is (1, 99, 6). If no row has CdLotacao 0, nothing is inserted. If several
            ' rows match, the primary key allows only one (1, 99) row.
            If glbSnapShot.EOF Then
                glbSQL = glbSQL & " SELECT 1, 99, 0 FROM Empresa"
            Else
                glbSQL = glbSQL & " SELECT 1, 99, pcValeTransporte FROM InstalacaoValeTransporte WHERE CdLotacao = 0"
            End If

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' The snapshot is closed only on this path, because it is opened only when the table
            ' is being created.
            glbSnapShot.Close()

        End If

    End Sub

End Module
