' Upgrades the payroll schema and data to the 5070200 level: AtualizaVersao5070200 reads the
' reference date, calls the other routines in a fixed order and then registers the version through
' supAtualizaVersao and AtualizaVersaoEmpresa. Most routines follow one pattern: ask
' AuditaBaseDados about a table or column, and only when it returns False run ALTER or CREATE
' through supCreateRecordset, refresh DAO TableDefs when glbPlataforma is 1, and turn the new
' column's Nulls into a default. Some steps also copy or derive data: opening history rows per
' employee, receipt numbers taken from gpsControle, recomputed INSS and IRRF bases, and report 230
' cloned from report 106. Every statement is built in the shared glbSQL string. A failed statement
' is usually written, with the error, to locFile, and glbRelatorioCancelado is set.
Imports SULibrary
Imports SULibrary.TipoRecordset
Imports VBLibrary

Module DatabaseUpgrade5070200
    ''' <summary>
    ''' Module-level recordset used by AtualizaHistoricoAgenteNocivo and
    ''' AtualizaTabelaEntidadeExternaPgto. Each fills it through supCreateRecordset and closes it
    ''' after its loop, so the two must not run interleaved.
    ''' </summary>
    Private snpWork As DAORecordset
    ''' <summary>
    ''' Inserts one opening HistoricoAgenteNocivo row for each current employee with a positive
    ''' cdAgenteNocivo and no history yet for that matricula and contract. Because of the NOT EXISTS
    ''' filter, a rerun only picks up pairs that are still missing. It relies on glbDtRef, which
    ''' AtualizaVersao5070200 sets through LeDataReferencia before calling it.
    ''' </summary>
    Public Sub AtualizaHistoricoAgenteNocivo()

        glbSQL = "select * from Funcionario"
        glbSQL = glbSQL & " Where cdAgenteNocivo > 0"
        ' An employee is kept when dtRescisao is Null or not earlier than glbDtRef. For example,
        ' dtRescisao one day before glbDtRef excludes the employee, and dtRescisao equal to
        ' glbDtRef keeps them. The date goes into the #...# literal in mm/dd/yyyy order.
        glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"

        ' The correlated subquery matches on both cdMatricula and sqContrato, so an employee with
        ' two contracts is checked, and seeded, once per contract.
        glbSQL = glbSQL & " and not exists(Select * from HistoricoAgenteNocivo"
        glbSQL = glbSQL & " Where HistoricoAgenteNocivo.cdMatricula = Funcionario.cdMatricula"
        glbSQL = glbSQL & " and HistoricoAgenteNocivo.sqContrato = Funcionario.sqContrato)"

        ' If the select fails, the SQL and the error go to locFile, the cancel flag is set and the
        ' method returns before snpWork is read.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraListar, glbPlataforma, snpWork) Then
            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            Exit Sub
        End If

        While Not snpWork.EOF

            glbSQL = "INSERT INTO HistoricoAgenteNocivo ("
            glbSQL = glbSQL & "CdMatricula, "
            glbSQL = glbSQL & "sqContrato, "
            glbSQL = glbSQL & "dtHistorico, "
            glbSQL = glbSQL & "cdAgenteNocivo) "
            glbSQL = glbSQL & " VALUES ("

            ' Values must follow the column order above: matricula, contract, date, code. The
            ' numeric fields are concatenated without quotes.
            glbSQL = glbSQL & snpWork("cdMatricula").Value
            glbSQL = glbSQL & ", " & snpWork("Sqcontrato").Value
            ' The history date is rebuilt from the admission month. For example, dtAdmissao
            ' 15/03/2010 gives "03/2010", then "01/03/2010", and Format6 renders that string again
            ' in mm/dd/yyyy order for the # literal.
            glbSQL = glbSQL & ", #" & VB6Methods.Format6("01/" & VB6Methods.Format6(snpWork("dtAdmissao").Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ", " & snpWork("cdAgenteNocivo").Value
            glbSQL = glbSQL & ")"


            ' The first failed INSERT closes snpWork, logs and leaves. Rows inserted before it
            ' stay, and the NOT EXISTS filter lets a later run continue with the employees still
            ' missing.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                snpWork.Close()
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            snpWork.MoveNext()

        End While

        snpWork.Close()

    End Sub

    ''' <summary>
    ''' Adds inGeraRateio (INTEGER) and vlMaximoRateio (DOUBLE) to TipoIntegracao. Each has its own
    ''' AuditaBaseDados check, so a table that already has one of them still receives the other.
    ''' Each ALTER is followed by an UPDATE that gives existing rows 0.
    ''' </summary>
    Public Sub AtualizaTabelaTipoIntegracao()


        If Not AuditaBaseDados("GP", "TipoIntegracao", "inGeraRateio", " ", 0) Then

            glbSQL = "ALTER TABLE TipoIntegracao ADD COLUMN inGeraRateio INTEGER"
            ' A failed ALTER is logged and flagged but does not end the block, so the UPDATE is
            ' still attempted. Only after a successful ALTER does platform 1 refresh TableDefs, so
            ' the DAO schema collection lists the new field.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' Right after ADD COLUMN every existing row holds Null, so this UPDATE sets all of
            ' them to 0.
            glbSQL = "UPDATE TipoIntegracao SET inGeraRateio = 0 WHERE inGeraRateio is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        If Not AuditaBaseDados("GP", "TipoIntegracao", "vlMaximoRateio", " ", 0) Then

            glbSQL = "ALTER TABLE TipoIntegracao ADD COLUMN vlMaximoRateio DOUBLE"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "UPDATE TipoIntegracao SET vlMaximoRateio = 0 WHERE vlMaximoRateio is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds a DOUBLE cdPessoa column to EntidadeExterna and to EntidadeExternaPagamento, with
    ''' existing rows set to 0. Each table is checked separately, so one can be upgraded when the
    ''' other already has the column. It runs before AtualizaTabelaEntidadeExternaPgto, which alters
    ''' EntidadeExternaPagamento again.
    ''' </summary>
    Public Sub AtualizaTabelaEntidadeExterna()


        If Not AuditaBaseDados("GP", "EntidadeExterna", "cdPessoa", " ", 0) Then

            glbSQL = "ALTER TABLE EntidadeExterna ADD COLUMN cdPessoa DOUBLE"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "UPDATE EntidadeExterna SET cdPessoa = 0 WHERE cdPessoa is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        If Not AuditaBaseDados("GP", "EntidadeExternaPagamento", "cdPessoa", " ", 0) Then

            glbSQL = "ALTER TABLE EntidadeExternaPagamento ADD COLUMN cdPessoa DOUBLE"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "UPDATE EntidadeExternaPagamento SET cdPessoa = 0 WHERE cdPessoa is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If


    End Sub

    ''' <summary>
    ''' Adds nrReciboRPA, inTipoNum and cdLocal to three tables. Only nrReciboRPA is filled from
    ''' other data: after defaulting to 0, it takes sqEntidade from the matching gpsControle row.
    ''' </summary>
    Public Sub AtualizaTabelaEntidadeExternaPgto()

        ' The whole nrReciboRPA block, including the copy from gpsControle, runs only while the
        ' column is missing, so the copy is done once.
        If Not AuditaBaseDados("GP", "EntidadeExternaPagamento", "nrReciboRPA", " ", 0) Then

            glbSQL = "ALTER TABLE EntidadeExternaPagamento ADD COLUMN nrReciboRPA DOUBLE"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "UPDATE EntidadeExternaPagamento SET nrReciboRPA = 0 "
            glbSQL = glbSQL & " Where nrReciboRPA is null "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' Reads gpsControle in ascending sqEntidade order. When several rows match the same
            ' payment, later UPDATEs overwrite earlier ones: rows with sqEntidade 7 and 9 for one
            ' payment leave nrReciboRPA at 9.
            glbSQL = "SELECT cdEntidade, sqEntidade, dtEmissao,  sqPagtoEntidade FROM gpsControle Order by sqEntidade"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraListar, glbPlataforma, snpWork) Then
                VB6FileMethods.FilePrintLine6(locFile, "Selecção da Tabela gpsControle")
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            While Not snpWork.EOF

                ' A payment matches on cdEntidade, dtPagamento equal to dtEmissao (compared to the
                ' day through the mm/dd/yyyy literal) and sqPagamento equal to sqPagtoEntidade. A
                ' gpsControle row with no such payment simply updates no rows.
                glbSQL = "UPDATE EntidadeExternaPagamento SET nrReciboRPA = " & snpWork("sqEntidade").Value
                glbSQL = glbSQL & " Where cdEntidade = " & snpWork("cdEntidade").Value
                glbSQL = glbSQL & " AND dtPagamento = #" & VB6Methods.Format6(snpWork("dtEmissao").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " And sqPagamento = " & snpWork("sqPagtoEntidade").Value
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

                snpWork.MoveNext()

            End While

            snpWork.Close()

        End If

        ' Unlike most new columns here, existing EntidadeExternaParametros rows receive -1 rather
        ' than 0.
        If Not AuditaBaseDados("GP", "EntidadeExternaParametros", "inTipoNum", " ", 0) Then

            glbSQL = "ALTER TABLE EntidadeExternaParametros ADD COLUMN inTipoNum INTEGER"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "UPDATE EntidadeExternaParametros SET inTipoNum = -1 WHERE inTipoNum is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        ' cdLocal is added after the gpsControle read above. That read lists its columns
        ' explicitly, so it does not depend on cdLocal.
        If Not AuditaBaseDados("GP", "GpsControle", "cdLocal", " ", 0) Then

            glbSQL = "ALTER TABLE GpsControle ADD COLUMN cdLocal INTEGER"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "UPDATE GpsControle SET cdLocal = 0 "
            glbSQL = glbSQL & " Where cdLocal is null "
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds NrBancoContaCorrenteBanco2, NrAgenciaContaCorrenteBanco2, NrContaCorrenteBanco2,
    ''' dgContaCorrenteBanco2, cdTipoContaCorrenteBanco2 and cdTipoContaSalario to both Funcionario
    ''' and FuncionarioPadrao. Each table and column pair is checked on its own. INTEGER columns get
    ''' 0 and the two Varchar columns get a single space. Here failed UPDATEs are neither logged nor
    ''' flagged, and no TableDefs refresh follows the ALTER.
    ''' </summary>
    Private Sub AtualizaTabelaFuncionario5070200()
        If Not AuditaBaseDados("GP", "Funcionario", "NrBancoContaCorrenteBanco2", " ", 0) Then

            ' Failure messages in this method name the table and column rather than echoing the
            ' SQL.
            SULibrary.modSULIB.glbSQL = "ALTER TABLE Funcionario ADD COLUMN NrBancoContaCorrenteBanco2 INTEGER"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, "Tabela Funcionario campo NrBancoContaCorrenteBanco2")
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                SULibrary.modSUPRINT.glbRelatorioCancelado = True
            End If

            ' There is no WHERE clause because the block runs only right after the column was
            ' created, so every row is set to 0.
            SULibrary.modSULIB.glbSQL = "UPDATE Funcionario SET NrBancoContaCorrenteBanco2 = 0"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then

            End If

        End If


        If Not AuditaBaseDados("GP", "FuncionarioPadrao", "NrBancoContaCorrenteBanco2", " ", 0) Then

            SULibrary.modSULIB.glbSQL = "ALTER TABLE FuncionarioPadrao ADD COLUMN NrBancoContaCorrenteBanco2 INTEGER"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, "Tabela FuncionarioPadrao campo NrBancoContaCorrenteBanco2")
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                SULibrary.modSUPRINT.glbRelatorioCancelado = True
            End If

            SULibrary.modSULIB.glbSQL = "UPDATE FuncionarioPadrao SET NrBancoContaCorrenteBanco2 = 0"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then

            End If

        End If


        If Not AuditaBaseDados("GP", "Funcionario", "NrAgenciaContaCorrenteBanco2", " ", 0) Then

            SULibrary.modSULIB.glbSQL = "ALTER TABLE Funcionario ADD COLUMN NrAgenciaContaCorrenteBanco2 INTEGER"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, "Tabela Funcionario campo NrAgenciaContaCorrenteBanco2")
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                SULibrary.modSUPRINT.glbRelatorioCancelado = True
            End If

            SULibrary.modSULIB.glbSQL = "UPDATE Funcionario SET NrAgenciaContaCorrenteBanco2 = 0"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then

            End If

        End If

        If Not AuditaBaseDados("GP", "FuncionarioPadrao", "NrAgenciaContaCorrenteBanco2", " ", 0) Then

            SULibrary.modSULIB.glbSQL = "ALTER TABLE FuncionarioPadrao ADD COLUMN NrAgenciaContaCorrenteBanco2 INTEGER"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, "Tabela FuncionarioPadrao campo NrAgenciaContaCorrenteBanco2")
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                SULibrary.modSUPRINT.glbRelatorioCancelado = True
            End If

            SULibrary.modSULIB.glbSQL = "UPDATE FuncionarioPadrao SET NrAgenciaContaCorrenteBanco2 = 0"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then

            End If

        End If

        If Not AuditaBaseDados("GP", "Funcionario", "NrContaCorrenteBanco2", " ", 0) Then

            ' The account number is stored as Varchar(12), unlike the INTEGER bank and agency
            ' columns, so its default below is text.
            SULibrary.modSULIB.glbSQL = "ALTER TABLE Funcionario ADD COLUMN NrContaCorrenteBanco2 Varchar (12)"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, "Tabela Funcionario campo NrContaCorrenteBanco2")
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                SULibrary.modSUPRINT.glbRelatorioCancelado = True
            End If

            ' The default is a single space passed through supDuplicaAspas and wrapped in double
            ' quotes, the same string-literal form used elsewhere in this module. Only rows still
            ' Null are touched.
            SULibrary.modSULIB.glbSQL = "UPDATE Funcionario set NrContaCorrenteBanco2 = " & """" & SULibrary.modSULIB.supDuplicaAspas(" ") & """"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where NrContaCorrenteBanco2 is null"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then

            End If

        End If

        If Not AuditaBaseDados("GP", "FuncionarioPadrao", "NrContaCorrenteBanco2", " ", 0) Then

            SULibrary.modSULIB.glbSQL = "ALTER TABLE FuncionarioPadrao ADD COLUMN NrContaCorrenteBanco2 Varchar (12)"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, "Tabela FuncionarioPadrao campo NrContaCorrenteBanco2")
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                SULibrary.modSUPRINT.glbRelatorioCancelado = True
            End If

            SULibrary.modSULIB.glbSQL = "UPDATE FuncionarioPadrao set NrContaCorrenteBanco2 = " & """" & SULibrary.modSULIB.supDuplicaAspas(" ") & """"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where NrContaCorrenteBanco2 is null"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then

            End If

        End If

        If Not AuditaBaseDados("GP", "Funcionario", "dgContaCorrenteBanco2", " ", 0) Then

            ' The dg column is Varchar(2) and gets the same single-space default as the account
            ' number.
            SULibrary.modSULIB.glbSQL = "ALTER TABLE Funcionario ADD COLUMN dgContaCorrenteBanco2 Varchar (2)"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, "Tabela Funcionario campo dgContaCorrenteBanco2")
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                SULibrary.modSUPRINT.glbRelatorioCancelado = True
            End If

            SULibrary.modSULIB.glbSQL = "UPDATE Funcionario set dgContaCorrenteBanco2 = " & """" & SULibrary.modSULIB.supDuplicaAspas(" ") & """"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where dgContaCorrenteBanco2 is null"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then

            End If

        End If

        If Not AuditaBaseDados("GP", "FuncionarioPadrao", "dgContaCorrenteBanco2", " ", 0) Then

            SULibrary.modSULIB.glbSQL = "ALTER TABLE FuncionarioPadrao ADD COLUMN dgContaCorrenteBanco2 Varchar (2)"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, "Tabela FuncionarioPadrao campo dgContaCorrenteBanco2")
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                SULibrary.modSUPRINT.glbRelatorioCancelado = True
            End If

            SULibrary.modSULIB.glbSQL = "UPDATE FuncionarioPadrao set dgContaCorrenteBanco2 = " & """" & SULibrary.modSULIB.supDuplicaAspas(" ") & """"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where dgContaCorrenteBanco2 is null"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then

            End If

        End If


        If Not AuditaBaseDados("GP", "Funcionario", "cdTipoContaCorrenteBanco2", " ", 0) Then

            SULibrary.modSULIB.glbSQL = "ALTER TABLE Funcionario ADD COLUMN cdTipoContaCorrenteBanco2 INTEGER"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, "Tabela Funcionario campo cdTipoContaCorrenteBanco2")
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                SULibrary.modSUPRINT.glbRelatorioCancelado = True
            End If

            SULibrary.modSULIB.glbSQL = "UPDATE Funcionario SET cdTipoContaCorrenteBanco2 = 0"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then

            End If

        End If

        If Not AuditaBaseDados("GP", "FuncionarioPadrao", "cdTipoContaCorrenteBanco2", " ", 0) Then

            SULibrary.modSULIB.glbSQL = "ALTER TABLE FuncionarioPadrao ADD COLUMN cdTipoContaCorrenteBanco2 INTEGER"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, "Tabela FuncionarioPadrao campo cdTipoContaCorrenteBanco2")
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                SULibrary.modSUPRINT.glbRelatorioCancelado = True
            End If

            SULibrary.modSULIB.glbSQL = "UPDATE FuncionarioPadrao SET cdTipoContaCorrenteBanco2 = 0"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then

            End If

        End If

        ' cdTipoContaSalario has no Banco2 suffix but follows the same two-table pattern and
        ' defaults to 0.
        If Not AuditaBaseDados("GP", "Funcionario", "cdTipoContaSalario", " ", 0) Then

            SULibrary.modSULIB.glbSQL = "ALTER TABLE Funcionario ADD COLUMN cdTipoContaSalario INTEGER"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, "Tabela Funcionario campo cdTipoContaSalario")
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                SULibrary.modSUPRINT.glbRelatorioCancelado = True
            End If

            SULibrary.modSULIB.glbSQL = "UPDATE Funcionario SET cdTipoContaSalario = 0"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then

            End If

        End If

        If Not AuditaBaseDados("GP", "FuncionarioPadrao", "cdTipoContaSalario", " ", 0) Then

            SULibrary.modSULIB.glbSQL = "ALTER TABLE FuncionarioPadrao ADD COLUMN cdTipoContaSalario INTEGER"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, "Tabela FuncionarioPadrao campo cdTipoContaSalario")
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                SULibrary.modSUPRINT.glbRelatorioCancelado = True
            End If

            SULibrary.modSULIB.glbSQL = "UPDATE FuncionarioPadrao SET cdTipoContaSalario = 0"
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then

            End If

        End If

    End Sub
    ''' <summary>
    ''' Adds the SMALLINT flag inAtualizaMatrizCalendario to InstalacaoGeral, with 0 for existing
    ''' rows. The ALTER text differs by platform: platform 1 uses ADD COLUMN, every other value uses
    ''' plain ADD.
    ''' </summary>
    Public Sub AtualizaTabelaInstalacaoGeral_5070200()

        If Not AuditaBaseDados("GP", "InstalacaoGeral", "inAtualizaMatrizCalendario", " ", 0) Then

            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE InstalacaoGeral ADD COLUMN inAtualizaMatrizCalendario SMALLINT"
            Else
                glbSQL = "ALTER TABLE InstalacaoGeral ADD inAtualizaMatrizCalendario  SMALLINT"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "UPDATE InstalacaoGeral SET inAtualizaMatrizCalendario = 0 WHERE inAtualizaMatrizCalendario is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds cdAtoPessoal to MovimentoAtoLegalTabela, sets it to 0, then drops the column
    ''' cdTAtoPessoal. The empty Then branches mean none of the three results is logged or flagged,
    ''' and each statement is attempted whatever happened before it.
    ''' </summary>
    Public Sub AtualizaTabelaMovimentoAtoLegalTabela()


        If Not AuditaBaseDados("GP", "MovimentoAtoLegalTabela", "cdAtoPessoal", " ", 0) Then

            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE MovimentoAtoLegalTabela ADD COLUMN cdAtoPessoal SMALLINT"
            Else
                glbSQL = "ALTER TABLE MovimentoAtoLegalTabela ADD cdAtoPessoal  SMALLINT"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "UPDATE MovimentoAtoLegalTabela SET cdAtoPessoal = 0 WHERE cdAtoPessoal is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
            End If

            ' The dropped column is cdTAtoPessoal, a different name from the one just added. No
            ' values are copied from it before the drop.
            glbSQL = "ALTER TABLE MovimentoAtoLegalTabela DROP COLUMN cdTAtoPessoal"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
            End If

        End If

    End Sub

    ''' <summary>
    ''' Works on MotivoAfastamento in whichever database holds it. When the "GP" table check returns
    ''' True the company connection is used, otherwise a "GPG" check and glbDatabase. It adds
    ''' cdFGTSRetorno, filled from cdFGTS by a fixed mapping, and inParticipaSefip, set from whether
    ''' cdFGTS is blank. Each part runs only while its column is missing.
    ''' </summary>
    Public Sub AtualizaTabelaMotivoAfastamento_5070200()
        Dim ls_FGTS As String = ""

        ' With empty column arguments, this result decides which connection the whole first part
        ' uses. The same test is repeated before the inParticipaSefip part.
        If AuditaBaseDados("GP", "MotivoAfastamento", "", "", 0) Then

            If Not AuditaBaseDados("GP", "MotivoAfastamento", "cdFGTSRetorno", "A", 4) Then

                glbSQL = "ALTER TABLE MotivoAfastamento ADD COLUMN cdFGTSRetorno text(4)"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

                ' The 0 written here is only a placeholder, because the loop below rewrites
                ' cdFGTSRetorno for each row it reads.
                glbSQL = "UPDATE MotivoAfastamento  set cdFGTSRetorno = 0"
                glbSQL = glbSQL & " WHERE cdFGTSRetorno is null"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If


                ' Called without a recordset argument, so the rows are read from glbSnapShot in
                ' the loop below.
                glbSQL = "SELECT * FROM MotivoAfastamento"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraListar, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

                While Not glbSnapShot.EOF

                    ' Reset for each row so a code from the previous row never carries into a row
                    ' whose cdFGTS is not mapped.
                    ls_FGTS = ""
                    ' Mapping: Q1 to Q6 give Z1, O1 gives Z2, O2 gives Z3, O3 gives Z6, R gives
                    ' Z4, and N1, N2, P1, P2, P3, U3, W, X, Y give Z5. Any other value leaves
                    ' ls_FGTS empty, and that empty string is still written. For example, cdFGTS
                    ' "U1" ends with an empty cdFGTSRetorno, not the 0 placeholder.
                    Select Case glbSnapShot("cdFGTS").Value
                        Case "Q1", "Q2", "Q3", "Q4", "Q5", "Q6"
                            ls_FGTS = "Z1"
                        Case "O1"
                            ls_FGTS = "Z2"
                        Case "O2"
                            ls_FGTS = "Z3"
                        Case "O3"
                            ls_FGTS = "Z6"                          ' Estagiário
                        Case "R"
                            ls_FGTS = "Z4"
                        Case "N1", "N2", "P1", "P2", "P3", "U3", "W", "X", "Y"
                            ls_FGTS = "Z5"

                    End Select

                    ' The value is written as a double-quoted string because cdFGTSRetorno is
                    ' text(4). The row is located by cdAfastamento, which is concatenated
                    ' unquoted.
                    glbSQL = "UPDATE MotivoAfastamento  set cdFGTSRetorno = " & """" & ls_FGTS & """"
                    glbSQL = glbSQL & " WHERE cdAfastamento = " & glbSnapShot("cdAfastamento").Value
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                    End If
                    glbSnapShot.MoveNext()

                End While


            End If

        Else
            ' Same steps run against glbDatabase and glbDataBaseODBC when the table was not found
            ' under "GP". The mapping below has to stay identical to the one above.
            If Not AuditaBaseDados("GPG", "MotivoAfastamento", "cdFGTSRetorno", "A", 4) Then

                glbSQL = "ALTER TABLE MotivoAfastamento ADD COLUMN cdFGTSRetorno text(4)"
                If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, paraInserir, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

                glbSQL = "UPDATE MotivoAfastamento  set cdFGTSRetorno = 0"
                glbSQL = glbSQL & " WHERE cdFGTSRetorno is null"
                If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, paraInserir, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If


                glbSQL = "SELECT * FROM MotivoAfastamento"
                If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, paraListar, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

                While Not glbSnapShot.EOF

                    ls_FGTS = ""
                    Select Case glbSnapShot("cdFGTS").Value
                        Case "Q1", "Q2", "Q3", "Q4", "Q5", "Q6"
                            ls_FGTS = "Z1"
                        Case "O1"
                            ls_FGTS = "Z2"
                        Case "O2"
                            ls_FGTS = "Z3"
                        Case "O3"
                            ls_FGTS = "Z6"
                        Case "R"
                            ls_FGTS = "Z4"
                        Case "N1", "N2", "P1", "P2", "P3", "U3", "W", "X", "Y"
                            ls_FGTS = "Z5"

                    End Select

                    glbSQL = "UPDATE MotivoAfastamento  set cdFGTSRetorno = " & """" & ls_FGTS & """"
                    glbSQL = glbSQL & " WHERE cdAfastamento = " & glbSnapShot("cdAfastamento").Value
                    If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, paraInserir, glbPlataforma) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                    End If
                    glbSnapShot.MoveNext()

                End While

            End If

        End If
        ' Second part: inParticipaSefip, again on whichever connection holds the table.
        If AuditaBaseDados("GP", "MotivoAfastamento", "", "", 0) Then
            If Not AuditaBaseDados("GP", "MotivoAfastamento", "inParticipaSefip", " ", 0) Then

                glbSQL = "ALTER TABLE MotivoAfastamento ADD COLUMN inParticipaSefip INTEGER"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
                ' On platform 1, TableDefs is refreshed after each of the three statements,
                ' whether or not the statement succeeded.
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If

                glbSQL = "UPDATE MotivoAfastamento  set inParticipaSEFIP = 0"
                glbSQL = glbSQL & " WHERE inParticipaSefip is null"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If

                ' Rows whose trimmed cdFgts is non-blank become -1, and blank ones keep the 0 set
                ' just before. For example, "Q2" gives -1 and "  " stays 0. A Null cdFgts makes
                ' the comparison Null, so that row also keeps 0.
                glbSQL = "UPDATE MotivoAfastamento  set inParticipaSEFIP = -1"
                glbSQL = glbSQL & " WHERE trim(cdFgts) <> ''"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If

            End If
        Else
            ' Mirror of the block above for the "GPG" database, using the same three statements in
            ' the same order.
            If Not AuditaBaseDados("GPG", "MotivoAfastamento", "inParticipaSefip", " ", 0) Then

                glbSQL = "ALTER TABLE MotivoAfastamento ADD COLUMN inParticipaSefip INTEGER"
                If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, paraInserir, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If

                glbSQL = "UPDATE MotivoAfastamento  set inParticipaSEFIP = 0"
                glbSQL = glbSQL & " WHERE inParticipaSefip is null"
                If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, paraInserir, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If

                glbSQL = "UPDATE MotivoAfastamento  set inParticipaSEFIP = -1"
                glbSQL = glbSQL & " WHERE trim(cdFgts) <> ''"
                If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, paraInserir, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds inParticipaSefip to HistoricoAfastamento. Existing rows first get 0 in place of Null,
    ''' then the second UPDATE, which has no WHERE, sets every row to -1. All history present at
    ''' upgrade time therefore ends flagged -1.
    ''' </summary>
    Public Sub AtualizaTabelaHistoricoAfastamento()

        If Not AuditaBaseDados("GP", "HIstoricoAfastamento", "inParticipaSefip", " ", 0) Then

            glbSQL = "ALTER TABLE HIstoricoAfastamento ADD COLUMN inParticipaSefip INTEGER"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, "Tabela HistoricoAfastamento campo inParticipaSefip")
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            If glbPlataforma = 1 Then
                ' Refreshes glbDataBaseEmpresa, the database the ALTER ran on. The refresh happens
                ' even if the ALTER failed.
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE HistoricoAfastamento  set inParticipaSEFIP = 0"
            glbSQL = glbSQL & " WHERE inParticipaSefip is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, "Atualizando Tabela HistoricoAfastamento")
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' No WHERE clause: this overrides the 0 just written for every row.
            glbSQL = "UPDATE HistoricoAfastamento  set inParticipaSEFIP = -1"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, "Atualizando Tabela HIstoricoAfastamento")
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds the SMALLINT cdRegimeCasamento to Pessoa and to PessoaPadrao, each checked separately,
    ''' with 0 for existing rows. The RegimeCasamento table those codes refer to is created later by
    ''' CriaTabelaRegimeCasamento, in glbDatabase, with no rows.
    ''' </summary>
    Public Sub AtualizaTabelaPessoa_5070200()

        If Not AuditaBaseDados("GP", "Pessoa", "cdRegimeCasamento", " ", 0) Then

            glbSQL = "ALTER TABLE Pessoa ADD COLUMN cdRegimeCasamento SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            glbSQL = "UPDATE Pessoa set cdRegimeCasamento = 0"
            glbSQL = glbSQL & " where cdRegimeCasamento is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        If Not AuditaBaseDados("GP", "PessoaPadrao", "cdRegimeCasamento", " ", 0) Then

            glbSQL = "ALTER TABLE PessoaPadrao ADD COLUMN cdRegimeCasamento SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            glbSQL = "UPDATE PessoaPadrao set cdRegimeCasamento = 0"
            glbSQL = glbSQL & " where cdRegimeCasamento is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Entry point of this upgrade. It runs every step in the order below, then records 5070200
    ''' through supAtualizaVersao and, only if that returns True, through AtualizaVersaoEmpresa. An
    ''' error raised inside any step jumps to Trata_Erro and abandons the remaining steps and the
    ''' registration.
    ''' </summary>
    Public Sub AtualizaVersao5070200()

        'data de referência - lê do parametrização
        glbDtRef = LeDataReferencia()


        ' The handler is installed after LeDataReferencia, so an error while reading the reference
        ' date is not routed to Trata_Erro.
        On Error GoTo Trata_Erro

        ' The order matters in places. glbDtRef is set before AtualizaHistoricoAgenteNocivo.
        ' AtualizaTabelaEntidadeExterna runs before AtualizaTabelaEntidadeExternaPgto, and both
        ' alter EntidadeExternaPagamento. AtualizaTabelaMovimentoAtoLegalTabela runs first, so the
        ' cdAtoPessoal block inside OutrasTabelasAtualizadasDuranteVersao is skipped once the
        ' column exists. glbRelatorioCancelado is not consulted between steps or before the
        ' version is registered.
        AtualizaTabelaMovimentoAtoLegalTabela()
        AtualizaTabelaMotivoAfastamento_5070200()
        AtualizaTabelaHistoricoAfastamento()
        AtualizaTabelaPessoa_5070200()
        OutrasTabelasAtualizadasDuranteVersao()
        CriaTabelaRegimeCasamento()
        AtualizaTabelaInstalacaoGeral_5070200()
        AtualizaTabelaFuncionario5070200()

        AtualizaTabelaEntidadeExterna()
        ExcluiVerbasnaFicha_5070200()
        AtualizaTabelaEntidadeExternaPgto()
        AtualizaHistoricoAgenteNocivo()
        CriaTabelaVerbasRateioContabilGPS()
        AtualizaTabelaTipoIntegracao()

        'registra a versao no sistema
        If supAtualizaVersao(5070200, 5070200) Then

            ' Exit Sub is reached only when both registrations return True. If either returns
            ' False, control falls into Trata_Erro and the message box shows whatever Err then
            ' holds.
            If AtualizaVersaoEmpresa(5070200, 5070200) Then
                Exit Sub
            End If

        End If

' Shows the text from supRetornaErroTraduzido for Err in a critical message box. The remaining
' steps are not resumed.
Trata_Erro:

        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)

    End Sub

    ''' <summary>
    ''' Deletes three verba codes from VerbaTipoProcesso. If FichaFinanceira holds rows for those
    ''' codes before a fixed cutoff date, it deletes those rows too. The FichaFinanceira part runs
    ''' only after the first DELETE succeeds, and every failure here is silent, with nothing logged
    ''' or flagged.
    ''' </summary>
    Public Sub ExcluiVerbasnaFicha_5070200()

        'Verbas a excluir da ficha 1048, 1046, 1044

        glbSQL = "Delete * from VerbaTipoProcesso"
        glbSQL = glbSQL & " where cdVerba in(1044,1046,1048)"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then

        Else

            ' TOP 1 works only as an existence probe. An empty result closes the snapshot and
            ' returns, so the DELETE below is issued only when there is something to remove. The
            ' cutoff is a #mm/dd/yyyy# literal like the other dates in this module.
            glbSQL = "select top 1 dtCompetencia from FichaFinanceira where dtCompetencia < #01/01/2005#"
            glbSQL = glbSQL & " and cdVerba in(1044,1046,1048)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraListar, glbPlataforma) Then

            Else
                If glbSnapShot.EOF = True Then
                    glbSnapShot.Close()
                    Exit Sub
                End If
                glbSnapShot.Close()
                ' Uses the same filter as the probe, so rows from the cutoff onward and rows for
                ' other codes are kept.
                glbSQL = "delete * from FichaFinanceira"
                glbSQL = glbSQL & " where dtCompetencia < #01/01/2005#"
                glbSQL = glbSQL & " and cdVerba in(1044,1046,1048)"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then

                End If


            End If

        End If


    End Sub

    ''' <summary>
    ''' Creates VerbasRateioContabilGPS in the company database when it is absent, then adds a
    ''' primary key on (cdTipoIntegracao, cdVerba), so each pair can appear only once. The table
    ''' starts empty.
    ''' </summary>
    Public Sub CriaTabelaVerbasRateioContabilGPS()


        ' Called with a blank column name, unlike the column checks elsewhere. A False result
        ' leads to CREATE TABLE.
        If Not AuditaBaseDados("GP", "VerbasRateioContabilGPS", " ", " ", 0) Then

            'Criação do objeto
            If glbPlataforma = 2 Then
                ' Platform 2 uses SMALLINT and VARCHAR and declares the key columns NOT NULL
                ' before the key is added. Other platforms use INTEGER and TEXT without NOT NULL.
                glbSQL = "CREATE TABLE VerbasRateioContabilGPS ("
                glbSQL = glbSQL & "cdTipoIntegracao SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL,"
                glbSQL = glbSQL & "inPatronal VARCHAR(1),"
                glbSQL = glbSQL & "inSegurado VARCHAR(1),"
                glbSQL = glbSQL & "inOperacao VARCHAR(1))"

            Else
                glbSQL = "CREATE TABLE VerbasRateioContabilGPS ("
                glbSQL = glbSQL & "cdTipoIntegracao INTEGER,"
                glbSQL = glbSQL & "cdVerba INTEGER,"
                glbSQL = glbSQL & "inPatronal TEXT(1),"
                glbSQL = glbSQL & "inSegurado TEXT(1),"
                glbSQL = glbSQL & "inOperacao TEXT(1))"
            End If
            ' The key step below is attempted even when CREATE TABLE failed. A failure there is
            ' logged, flagged and ends the method.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            'criação do indice primario
            If glbPlataforma = 1 Then
                ' Key syntax per platform: 1 creates an index named PrimaryKey WITH PRIMARY, 2
                ' adds the clustered constraint PK_VerbasRateioContabilGPS WITH NOCHECK ON
                ' [PRIMARY], and any other value uses a plain ADD PRIMARY KEY. The column lists in
                ' all three must stay identical.
                glbSQL = "CREATE INDEX PrimaryKey ON VerbasRateioContabilGPS"
                glbSQL = glbSQL & "(cdTipoIntegracao,cdVerba) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then

                glbSQL = "ALTER TABLE VerbasRateioContabilGPS WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_VerbasRateioContabilGPS PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdTipoIntegracao,cdVerba)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            Else
                glbSQL = "ALTER TABLE VerbasRateioContabilGPS ADD PRIMARY KEY (cdTipoIntegracao,cdVerba)"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Same create-then-key sequence for RegimeCasamento, but checked with "GPG" and run on
    ''' glbDatabase and glbDataBaseODBC instead of the company database. The table holds the code
    ''' and a 50-character description, keyed on cdRegimeCasamento, and no rows are inserted.
    ''' </summary>
    Public Sub CriaTabelaRegimeCasamento()

        If Not AuditaBaseDados("GPG", "RegimeCasamento", " ", " ", 0) Then

            'Criação do objeto
            If glbPlataforma = 2 Then
                ' As with the other new table, platform 2 declares the key column NOT NULL, while
                ' other platforms use INTEGER and TEXT(50).
                glbSQL = "CREATE TABLE RegimeCasamento ("
                glbSQL = glbSQL & "cdRegimeCasamento SMALLINT NOT NULL,"
                glbSQL = glbSQL & "dsRegimeCasamento VARCHAR (50))"
            Else
                glbSQL = "CREATE TABLE RegimeCasamento ("
                glbSQL = glbSQL & "cdRegimeCasamento INTEGER,"
                glbSQL = glbSQL & "dsRegimeCasamento  TEXT(50))"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            'criação do indice primario
            If glbPlataforma = 1 Then
                ' The three key variants mirror those in CriaTabelaVerbasRateioContabilGPS, here
                ' on the single column cdRegimeCasamento.
                glbSQL = "CREATE INDEX PrimaryKey ON RegimeCasamento"
                glbSQL = glbSQL & "(cdRegimeCasamento) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then

                glbSQL = "ALTER TABLE RegimeCasamento WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_RegimeCasamento PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdRegimeCasamento)"
                glbSQL = glbSQL & " ON [PRIMARY]"

            Else
                glbSQL = "ALTER TABLE RegimeCasamento ADD PRIMARY KEY (cdRegimeCasamento)"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDatabase, glbDataBaseODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Groups independent changes: inRetificacao on TipoMediaIncidencia, recomputed INSS and IRRF
    ''' bases in EntidadeExternaPagamento, cdAtoPessoal on MovimentoAtoLegalTabela, inLimitaPeriodo
    ''' on INSTALACAO14SALARIO and Periodo14sParcelas, and report 230 cloned from report 106. A
    ''' failed payment select exits the method, and so does an existing report 230, so every section
    ''' after either point is skipped.
    ''' </summary>
    Public Sub OutrasTabelasAtualizadasDuranteVersao()
        ' Uses its own local recordset rather than snpWork, so this loop does not depend on the
        ' module-level field.
        Dim mRecordSet As DAORecordset
        Dim lValorINSS As Double
        Dim lValorIRRF As Double

        If Not AuditaBaseDados("GP", "TipoMediaIncidencia", "inRetificacao", " ", 0) Then

            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE TipoMediaIncidencia ADD COLUMN inRetificacao SMALLINT"
            Else
                glbSQL = "ALTER TABLE TipoMediaIncidencia ADD inRetificacao  SMALLINT"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            ' Existing rows default to -1 here, unlike most new flags in this module, which start
            ' at 0.
            glbSQL = "UPDATE TipoMediaIncidencia SET inRetificacao = -1 WHERE inRetificacao is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        'Codigo  para tabela IR pagamento

        glbSQL = "SELECT cdEntidade,dtPagamento,sqPagamento,EntidadeExternaFormaPagamento.cdFormaPagamento,vlBruto,vlBrutoIRRF,vlBrutoINSS,vlAliquotaBaseINSS,vlAliquotaBaseIRRF, inDescontaIRRF"
        ' Joins each payment to its EntidadeExternaFormaPagamento row to get both base rates and
        ' inDescontaIRRF. Only payments with a zero INSS base, or a zero IRRF base with
        ' inDescontaIRRF -1, are read. Rows already holding both bases are left alone, and a rerun
        ' only revisits rows still at zero.
        glbSQL = glbSQL & " FROM EntidadeExternaPagamento, EntidadeExternaFormaPagamento"
        glbSQL = glbSQL & " WHERE EntidadeExternaPagamento.cdFormaPagamento = EntidadeExternaFormaPagamento.cdFormaPagamento"
        glbSQL = glbSQL & " AND (vlBrutoINSS = 0 OR (vlBrutoIRRF = 0 AND inDescontaIRRF = -1))"

        ' A failed select returns at once without logging, which also skips every later section of
        ' this method.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraListar, glbPlataforma, mRecordSet) Then
            Exit Sub
        End If

        While Not mRecordSet.EOF

            ' Both accumulators are reset for each payment so a value from the previous row is
            ' never written to the next one.
            lValorINSS = 0
            lValorIRRF = 0

            ' With a zero INSS base, the base is derived as vlBruto times vlAliquotaBaseINSS
            ' percent, for example 1500 × 20 / 100 = 300. Otherwise the stored base is written
            ' back unchanged.
            If mRecordSet("vlBrutoINSS").Value = 0 Then
                'Não possui nenhum valor na tabela base de subnormal
                lValorINSS = mRecordSet("vlBruto").Value * mRecordSet("vlAliquotaBaseINSS").Value / 100

            Else

                lValorINSS = mRecordSet("vlBrutoINSS").Value

            End If

            ' The IRRF base is derived the same way only when it is 0 and inDescontaIRRF is set,
            ' for example 1500 × 40 / 100 = 600. A row selected only because of INSS keeps its
            ' current vlBrutoIRRF, so a row with inDescontaIRRF 0 keeps 0.
            If (mRecordSet("vlBrutoIRRF").Value = 0 And mRecordSet("inDescontaIRRF").Value) Then
                'Não possui nenhum valor na tabela base de subnormal
                lValorIRRF = mRecordSet("vlBruto").Value * mRecordSet("vlAliquotaBaseIRRF").Value / 100

            Else

                lValorIRRF = mRecordSet("vlBrutoIRRF").Value

            End If


            ' Both bases are written for each row and passed through
            ' supConverteNumeroFormatoAmericano before going into the SQL. The row is located by
            ' cdEntidade, dtPagamento and sqPagamento.
            glbSQL = "UPDATE EntidadeExternaPagamento SET "
            glbSQL = glbSQL & "vlBrutoINSS = " & supConverteNumeroFormatoAmericano(lValorINSS) & ","
            glbSQL = glbSQL & "vlBrutoIRRF = " & supConverteNumeroFormatoAmericano(lValorIRRF)

            glbSQL = glbSQL & " WHERE cdEntidade = " & mRecordSet("cdEntidade").Value
            ' The payment date is matched through an mm/dd/yyyy literal, so the comparison is by
            ' day.
            glbSQL = glbSQL & " AND dtPagamento = #" & VB6Methods.Format6(mRecordSet("DtPagamento").Value, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND sqPagamento = " & mRecordSet("SqPagamento").Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then

                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True

            End If

            mRecordSet.MoveNext()

        End While

        mRecordSet.Close()

        ' Same block as AtualizaTabelaMovimentoAtoLegalTabela, but here failures are logged and
        ' flagged. In the order used by AtualizaVersao5070200, it runs only if cdAtoPessoal is
        ' still absent after that earlier call.
        If Not AuditaBaseDados("GP", "MovimentoAtoLegalTabela", "cdAtoPessoal", " ", 0) Then

            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE MovimentoAtoLegalTabela ADD COLUMN cdAtoPessoal SMALLINT"
            Else
                glbSQL = "ALTER TABLE MovimentoAtoLegalTabela ADD cdAtoPessoal  SMALLINT"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDatabase.TableDefs.Refresh()
                End If
            End If

            glbSQL = "UPDATE MovimentoAtoLegalTabela SET cdAtoPessoal = 0 WHERE cdAtoPessoal is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "ALTER TABLE MovimentoAtoLegalTabela DROP COLUMN cdTAtoPessoal"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If

        ' INSTALACAO14SALARIO and Periodo14sParcelas each get inLimitaPeriodo, with 0 for existing
        ' rows, under separate checks. On platform 1 the company database's TableDefs is refreshed
        ' after both the ALTER and the UPDATE.
        If Not AuditaBaseDados("GP", "INSTALACAO14SALARIO", "inLimitaPeriodo", " ", 0) Then

            glbSQL = "ALTER TABLE INSTALACAO14SALARIO ADD COLUMN inLimitaPeriodo SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            glbSQL = "UPDATE INSTALACAO14SALARIO set inLimitaPeriodo = 0"
            glbSQL = glbSQL & " where inLimitaPeriodo is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If Not AuditaBaseDados("GP", "Periodo14sParcelas", "inLimitaPeriodo", " ", 0) Then

            glbSQL = "ALTER TABLE Periodo14sParcelas ADD COLUMN inLimitaPeriodo SMALLINT"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            glbSQL = "UPDATE Periodo14sParcelas set inLimitaPeriodo = 0"
            glbSQL = glbSQL & " where inLimitaPeriodo is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, paraInserir, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Report 230 is defined by cloning report 106. lCdRelatorio, lsTitulo and lsFigura hold
        ' the values that differ from the source.
        Dim lCdRelatorio As Short
        Dim lsTitulo As String = ""
        Dim lsFigura As String = ""

        lCdRelatorio = 230
        lsTitulo = "Críticas na Progr. 14º Salário"
        lsFigura = "Prog14@@@.rel"
        ' If report 230 already has a ParametrosRelatorio row the method returns, so the report
        ' and its columns are created at most once. These report queries run on glbDatabase, not
        ' on the company database.
        glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = " & lCdRelatorio
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, paraListar, glbPlataforma) Then

        Else
            If glbSnapShot.EOF = False Then
                glbSnapShot.Close()
                Exit Sub
            End If
            glbSnapShot.Close()

            ' Report 106 is the template whose parameters and columns are copied.
            glbSQL = "Select * from ParametrosRelatorio where cdRelatorio = 106"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, paraListar, glbPlataforma) Then
                ''erro
            Else
                ' The parameter row is inserted only when report 106 has one. The column copy
                ' further down runs in either case.
                If glbSnapShot.EOF = False Then
                    glbSQL = "INSERT INTO ParametrosRelatorio ( "
                    glbSQL = glbSQL & "cdRelatorio,"
                    glbSQL = glbSQL & "nmRelatorio,"
                    glbSQL = glbSQL & "dsTituloPrincipal,"
                    glbSQL = glbSQL & "dsCabecalho1, "
                    glbSQL = glbSQL & "dsCabecalho2, "
                    glbSQL = glbSQL & "nmFonteTitulo,"
                    glbSQL = glbSQL & "nmFonteCabecalho1,"
                    glbSQL = glbSQL & "nmFonteCabecalho2,"
                    glbSQL = glbSQL & "tmFonteTitulo,"
                    glbSQL = glbSQL & "tmFonteCabecalho1,"
                    glbSQL = glbSQL & "tmFonteCabecalho2,"
                    glbSQL = glbSQL & "inAlinhamentoTitulo,"
                    glbSQL = glbSQL & "inAlinhamentoCabecalho1,"
                    glbSQL = glbSQL & "inAlinhamentoCabecalho2,"
                    glbSQL = glbSQL & "nrLinhasAposTitulo,"
                    glbSQL = glbSQL & "nrLinhasAposCabecalho1,"
                    glbSQL = glbSQL & "nrLinhasAposCabecalho2,"
                    glbSQL = glbSQL & "nmFonteDados, "
                    glbSQL = glbSQL & "tmFonteDados, "
                    glbSQL = glbSQL & "tmLinha,"
                    glbSQL = glbSQL & "nrLinhasPagina,"
                    glbSQL = glbSQL & "inImpressaoGrade,"
                    glbSQL = glbSQL & "nrColunas, "
                    glbSQL = glbSQL & "inUsaTrueGrid, "
                    glbSQL = glbSQL & "inSaidaPadrao,"
                    glbSQL = glbSQL & "dsNomeArquivo,"
                    glbSQL = glbSQL & "inSaidaCriptografada,"
                    glbSQL = glbSQL & "inImprimeRodape,"
                    glbSQL = glbSQL & "dsTextoFinal,"
                    glbSQL = glbSQL & "dsCaminhoFigura,"
                    glbSQL = glbSQL & "vlCoordenadaXFigura,"
                    glbSQL = glbSQL & "vlCoordenadaYFigura,"
                    glbSQL = glbSQL & "vlComprimentoFigura,"
                    glbSQL = glbSQL & "vlAlturaFigura "
                    glbSQL = glbSQL & ") VALUES ("

                    ' VALUES must keep the order of the 34 names above. nmRelatorio gets lsTitulo
                    ' cut to 40 characters by Mid; this title has 30, so it is kept whole.
                    ' dsCabecalho1 gets fixed text, and lsFigura goes into dsNomeArquivo, while
                    ' dsCaminhoFigura is copied from report 106.
                    glbSQL = glbSQL & lCdRelatorio
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(Mid(lsTitulo, 1, 40)) & """"
                    ' Text fields copied from report 106 are replaced by a single space when Null,
                    ' passed through supDuplicaAspas and wrapped in double quotes. Numeric fields
                    ' are concatenated as read, and only the four figure coordinates fall back to
                    ' 0 on Null.
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsTituloPrincipal").Value), " ", glbSnapShot("dsTituloPrincipal").Value)) & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas("Críticas na Progr. 14ºSalário") & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCabecalho2").Value), " ", glbSnapShot("dsCabecalho2").Value)) & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteTitulo").Value), " ", glbSnapShot("nmFonteTitulo").Value)) & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteCabecalho1").Value), " ", glbSnapShot("nmFonteCabecalho1").Value)) & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteCabecalho2").Value), " ", glbSnapShot("nmFonteCabecalho2").Value)) & """"
                    glbSQL = glbSQL & "," & glbSnapShot("tmFonteTitulo").Value
                    glbSQL = glbSQL & "," & glbSnapShot("tmFonteCabecalho1").Value
                    glbSQL = glbSQL & "," & glbSnapShot("tmFonteCabecalho2").Value
                    glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoTitulo").Value
                    glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoCabecalho1").Value
                    glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoCabecalho2").Value
                    glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposTitulo").Value
                    glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposCabecalho1").Value
                    glbSQL = glbSQL & "," & glbSnapShot("nrLinhasAposCabecalho2").Value
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("nmFonteDados").Value), " ", glbSnapShot("nmFonteDados").Value)) & """"
                    glbSQL = glbSQL & "," & glbSnapShot("tmFonteDados").Value
                    glbSQL = glbSQL & "," & glbSnapShot("tmLinha").Value
                    glbSQL = glbSQL & "," & glbSnapShot("nrLinhasPagina").Value
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("inImpressaoGrade").Value), " ", glbSnapShot("inImpressaoGrade").Value)) & """"
                    glbSQL = glbSQL & "," & glbSnapShot("nrColunas").Value
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("inUsaTrueGrid").Value), " ", glbSnapShot("inUsaTrueGrid").Value)) & """"
                    glbSQL = glbSQL & "," & glbSnapShot("inSaidaPadrao").Value
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(lsFigura) & """"
                    glbSQL = glbSQL & "," & glbSnapShot("inSaidaCriptografada").Value
                    glbSQL = glbSQL & "," & glbSnapShot("inImprimeRodape").Value
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsTextoFinal").Value), " ", glbSnapShot("dsTextoFinal").Value)) & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsCaminhoFigura").Value), " ", glbSnapShot("dsCaminhoFigura").Value)) & """"
                    glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlCoordenadaXFigura").Value), 0, glbSnapShot("vlCoordenadaXFigura").Value)
                    glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlCoordenadaYFigura").Value), 0, glbSnapShot("vlCoordenadaYFigura").Value)
                    glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlComprimentoFigura").Value), 0, glbSnapShot("vlComprimentoFigura").Value)
                    glbSQL = glbSQL & "," & If(IsNull(glbSnapShot("vlAlturaFigura").Value), 0, glbSnapShot("vlAlturaFigura").Value)
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, paraInserir, glbPlataforma) Then
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                    End If
                End If
                ' Closes the parameter snapshot of report 106 before glbSnapShot is reused for the
                ' column query.
                glbSnapShot.Close()
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
                ' Copies each ColunasRelatorio row of report 106 under report 230 and keeps
                ' nrColuna, so the column order and count match the template.
                glbSQL = "Select * from ColunasRelatorio where cdRelatorio = 106"

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, paraListar, glbPlataforma) Then
                Else
                    While Not glbSnapShot.EOF
                        glbSQL = "INSERT INTO ColunasRelatorio ("

                        glbSQL = glbSQL & "cdRelatorio, "
                        glbSQL = glbSQL & "nrColuna, "
                        glbSQL = glbSQL & "dsTituloColuna, "
                        glbSQL = glbSQL & "tmColuna, "
                        glbSQL = glbSQL & "inFormato, "
                        glbSQL = glbSQL & "inTraduzValores, "
                        glbSQL = glbSQL & "inColunaVisivel, "
                        glbSQL = glbSQL & "inAlinhamentoTitulo, "
                        glbSQL = glbSQL & "inAlinhamentoDados) VALUES ("

                        glbSQL = glbSQL & lCdRelatorio
                        glbSQL = glbSQL & "," & glbSnapShot("nrColuna").Value
                        ' Column 7 is the only one retitled, to "Data Nasc.". Every other title
                        ' comes from report 106, with Null replaced by a space.
                        If glbSnapShot("nrColuna").Value = 7 Then
                            glbSQL = glbSQL & ",""" & supDuplicaAspas("Data Nasc.") & """"
                        Else
                            glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("dsTituloColuna").Value), " ", glbSnapShot("dsTituloColuna").Value)) & """"
                        End If
                        glbSQL = glbSQL & "," & glbSnapShot("tmColuna").Value
                        glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("inFormato").Value), " ", glbSnapShot("inFormato").Value)) & """"
                        glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("inTraduzValores").Value), " ", glbSnapShot("inTraduzValores").Value)) & """"
                        glbSQL = glbSQL & ",""" & supDuplicaAspas(If(IsNull(glbSnapShot("inColunaVisivel").Value), " ", glbSnapShot("inColunaVisivel").Value)) & """"
                        glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoTitulo").Value
                        glbSQL = glbSQL & "," & glbSnapShot("inAlinhamentoDados").Value

                        glbSQL = glbSQL & ")"

                        ' A failed column insert is logged and flagged, and the loop continues
                        ' with the next column, so report 230 can end up with only part of its
                        ' columns.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, paraInserir, glbPlataforma) Then
                            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                            glbRelatorioCancelado = True
                        End If

                        glbSnapShot.MoveNext()

                    End While

                    glbSnapShot.Close()

                End If
            End If

        End If
    End Sub

End Module
