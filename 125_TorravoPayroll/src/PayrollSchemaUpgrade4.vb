' Upgrades a company payroll database schema for several platforms, running each statement through
' supCreateRecordset with the SQL text held in glbSQL and the dialect chosen from glbPlataforma.
' AtualizaVersao5070400 is the entry point. It adds a column to Beneficiario, moves payslip layout
' rows out of ParametroRelatorio and PosicaoCampoRelatorio into two new tables, and rebuilds
' nrContaDebito in InstalacaoCreditoBancario as TEXT(12). Only then does it pass 5070400 to the
' version routines. A failed statement writes its SQL and error text to locFile and sets
' glbRelatorioCancelado, but the steps after it still run.
Option Strict Off
Option Explicit On

Imports GP.MSAccessDAO
Imports SULibrary
Imports VBLibrary
Imports VB = Microsoft.VisualBasic
Module PayrollSchemaUpgrade4

    ''' <summary>
    ''' The three schema steps run in a fixed order before the version calls, so the version
    ''' routines only run after every structural change has been attempted.
    ''' </summary>
    Public Sub AtualizaVersao5070400()

        ' LeDataReferencia runs before the error handler is installed, so an error it raises does
        ' not reach TrataErro.
        glbDtRef = LeDataReferencia()

        On Error GoTo TrataErro

        ' An error raised inside these steps jumps to TrataErro and skips the version calls. A
        ' statement that supCreateRecordset reports as failed is only logged inside the step, and
        ' control still reaches the version calls.
        Call AtualizaTabelaBeneficiario()

        Call CriarTabelasCCFrenteVerso5070400()
        Call AtualizaTabelaInstalacaoCreditoBancario_5070400()

        ' AtualizaVersaoEmpresa is called only when supAtualizaVersao returns True. Every path out
        ' of this block leaves the sub without a message.
        If supAtualizaVersao(5070400, 5070400) Then
            If AtualizaVersaoEmpresa(5070400, 5070400) Then
                Exit Sub
            Else
            End If
        End If

        Exit Sub

TrataErro:

        ' Reached only on a raised error: it shows the translated error text as a critical message
        ' box, and the remaining steps and version calls are skipped.
        MsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

    End Sub

    ''' <summary>
    ''' Runs only when AuditaBaseDados returns False for the Beneficiario table and cdTipoContaDOCOP
    ''' column. When it returns True, both the ALTER and the backfill are skipped.
    ''' </summary>
    Public Sub AtualizaTabelaBeneficiario()

        If Not AuditaBaseDados("GP", "Beneficiario", "cdTipoContaDOCOP", " ", 0) Then
            glbSQL = "ALTER TABLE Beneficiario ADD COLUMN cdTipoContaDOCOP INTEGER"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = ePlataforma.Access Then
                ' Refreshing the DAO TableDefs collection makes the Access schema objects see the
                ' newly added column.
                glbDatabase.TableDefs.Refresh()
            End If

            ' Existing rows get Null in the new column, so this sets them to 0. It runs even when
            ' the ALTER above failed; a second failure is then logged as well.
            glbSQL = "UPDATE Beneficiario SET cdTipoContaDOCOP = 0 WHERE cdTipoContaDOCOP is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds two new tables, copies the rows with cdTipoRelatorio = 3 from the old layout tables
    ''' into them, and deletes those rows from the old tables. Each table is handled only when
    ''' AuditaBaseDados returns False for it.
    ''' </summary>
    Sub CriarTabelasCCFrenteVerso5070400()
        If Not AuditaBaseDados("GP", "ContraChequeRelatorio", " ", " ", 0) Then
            ' SQL Server gets smallint and varchar types with cdRelatorio NOT NULL. Every other
            ' platform gets INTEGER and TEXT types, with no explicit nullability.
            If glbPlataforma = ePlataforma.SQLServer Then
                glbSQL = "CREATE TABLE ContraChequeRelatorio ("
                glbSQL = glbSQL & "cdRelatorio smallint NOT NULL ,"
                glbSQL = glbSQL & "nmRelatorio varchar (50) NULL ,"
                glbSQL = glbSQL & "nrLinhaRelatorio smallint NULL ,"
                glbSQL = glbSQL & "nrColunaRelatorio smallint NULL ,"
                glbSQL = glbSQL & "nrOcorrenciaRelatorio smallint NULL ,"
                glbSQL = glbSQL & "nrCCVertical smallint NULL ,"
                glbSQL = glbSQL & "nrLinhaEntreRelatorio smallint NULL ,"
                glbSQL = glbSQL & "nrLinhaEntreRelatorioVerso smallint NULL ,"
                glbSQL = glbSQL & "nrColunaEntreRelatorio smallint NULL ,"
                glbSQL = glbSQL & "nrVias smallint NULL ,"
                glbSQL = glbSQL & "cdTipoImpressao smallint NULL ,"
                glbSQL = glbSQL & "cdMensagemGeral smallint NULL ,"
                glbSQL = glbSQL & "cdMensagemAniversario smallint NULL ,"
                glbSQL = glbSQL & "idTipoContracheque varchar (1) NULL ,"
                glbSQL = glbSQL & "dsCaminhoFigura varchar (200) NULL ,"
                glbSQL = glbSQL & "nrLinhaInicioFrente smallint NULL ,"
                glbSQL = glbSQL & "nrLinhaInicioVerso smallint NULL ,"
                glbSQL = glbSQL & "inViaAbaixo smallint NULL"
                glbSQL = glbSQL & ")"

            Else

                ' Both branches declare the same 18 columns in the same order. The INSERT ...
                ' SELECT below names no target columns, so values land by position and this order
                ' must match the select list.
                glbSQL = "CREATE TABLE ContraChequeRelatorio ("
                glbSQL = glbSQL & "cdRelatorio INTEGER,"
                glbSQL = glbSQL & "nmRelatorio TEXT(50),"
                glbSQL = glbSQL & "nrLinhaRelatorio INTEGER,"
                glbSQL = glbSQL & "nrColunaRelatorio INTEGER,"
                glbSQL = glbSQL & "nrOcorrenciaRelatorio INTEGER,"
                glbSQL = glbSQL & "nrCCVertical INTEGER,"
                glbSQL = glbSQL & "nrLinhaEntreRelatorio INTEGER,"
                glbSQL = glbSQL & "nrLinhaEntreRelatorioVerso INTEGER,"
                glbSQL = glbSQL & "nrColunaEntreRelatorio INTEGER,"
                glbSQL = glbSQL & "nrVias INTEGER,"
                glbSQL = glbSQL & "cdTipoImpressao INTEGER,"
                glbSQL = glbSQL & "cdMensagemGeral INTEGER,"
                glbSQL = glbSQL & "cdMensagemAniversario INTEGER,"
                glbSQL = glbSQL & "idTipoContracheque TEXT(1),"
                glbSQL = glbSQL & "dsCaminhoFigura TEXT(200),"
                glbSQL = glbSQL & "nrLinhaInicioFrente INTEGER,"
                glbSQL = glbSQL & "nrLinhaInicioVerso INTEGER,"
                glbSQL = glbSQL & "inViaAbaixo INTEGER"
                glbSQL = glbSQL & ")"

            End If

            ' The CREATE TABLE runs before the key is added, and the key is in place before any
            ' rows are copied in.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = ePlataforma.Access Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            'PK
            If glbPlataforma = ePlataforma.Access Then
                ' Access builds the key as an index named PrimaryKey with the PRIMARY option. SQL
                ' Server adds a clustered constraint WITH NOCHECK. Any other platform uses the
                ' plain ALTER TABLE ... ADD PRIMARY KEY form.
                glbSQL = "CREATE INDEX PrimaryKey ON ContraChequeRelatorio"
                glbSQL = glbSQL & "(cdRelatorio) WITH PRIMARY"
            ElseIf glbPlataforma = ePlataforma.SQLServer Then
                glbSQL = "ALTER TABLE ContraChequeRelatorio WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_ContraChequeRelatorio PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdRelatorio)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE ContraChequeRelatorio ADD PRIMARY KEY (cdRelatorio)"
            End If

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = ePlataforma.Access Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            'Inserindo os dados de ParametroRelatorio

            glbSQL = "Insert into ContraChequeRelatorio"
            ' The select list follows the new table's column order. For example, the sixth item, 0
            ' as nrCCVertical, fills the sixth column. The four columns with no source in
            ' ParametroRelatorio (nrCCVertical, nrLinhaEntreRelatorioVerso, nrLinhaInicioFrente,
            ' nrLinhaInicioVerso) all start at 0. Since the key on cdRelatorio already exists, the
            ' copied rows need distinct cdRelatorio values for the insert to succeed.
            glbSQL = glbSQL & " Select "
            glbSQL = glbSQL & "cdRelatorio,"
            glbSQL = glbSQL & "nmRelatorio,"
            glbSQL = glbSQL & "nrLinhaRelatorio,"
            glbSQL = glbSQL & "nrColunaRelatorio,"
            glbSQL = glbSQL & "nrOcorrenciaRelatorio,"
            glbSQL = glbSQL & "0 as nrCCVertical,"
            glbSQL = glbSQL & "nrLinhaEntreRelatorio,"
            glbSQL = glbSQL & "0 as nrLinhaEntreRelatorioVerso,"
            glbSQL = glbSQL & "nrColunaEntreRelatorio,"
            glbSQL = glbSQL & "nrVias,"
            glbSQL = glbSQL & "cdTipoImpressao,"
            glbSQL = glbSQL & "cdMensagemGeral,"
            glbSQL = glbSQL & "cdMensagemAniversario,"
            glbSQL = glbSQL & "idTipoContracheque,"
            glbSQL = glbSQL & "dsCaminhoFigura,"
            glbSQL = glbSQL & "0 as nrLinhaInicioFrente,"
            glbSQL = glbSQL & "0 as nrLinhaInicioVerso,"
            glbSQL = glbSQL & "inViaAbaixo"
            glbSQL = glbSQL & " From ParametroRelatorio"
            glbSQL = glbSQL & " Where cdTipoRelatorio = 3"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' Deleting after the insert turns the copy into a move. The delete does not depend on
            ' the insert's result: a failed insert is logged and the source rows are still
            ' removed.
            glbSQL = "Delete from ParametroRelatorio"
            glbSQL = glbSQL & " Where cdTipoRelatorio = 3"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        'PosicaoCampoRelatorio
        If Not AuditaBaseDados("GP", "ContraChequeRelatorioCampo", " ", " ", 0) Then
            ' This block is checked on its own, so it runs whenever ContraChequeRelatorioCampo is
            ' absent, whether or not ContraChequeRelatorio already existed.
            If glbPlataforma = ePlataforma.SQLServer Then
                glbSQL = "CREATE TABLE ContraChequeRelatorioCampo ("
                glbSQL = glbSQL & "cdRelatorio smallint NULL ,"
                glbSQL = glbSQL & "cdTipoRegistro smallint NULL ,"
                glbSQL = glbSQL & "nrCampoBoletim smallint NULL ,"
                glbSQL = glbSQL & "nrLinha smallint NULL ,"
                glbSQL = glbSQL & "nrColuna smallint NULL ,"
                glbSQL = glbSQL & "inTotal varchar (10) NULL ,"
                glbSQL = glbSQL & "dsLabelCabecalho varchar (30) NULL ,"
                glbSQL = glbSQL & "vlTamanhoCampo smallint NULL ,"
                glbSQL = glbSQL & "vlDecimaisCampo smallint NULL ,"
                glbSQL = glbSQL & "inImprimeDescricao smallint NULL ,"
                glbSQL = glbSQL & "inMascaraCampo varchar (30) NULL ,"
                glbSQL = glbSQL & "dsConteudoInformado MEMO NULL ,"
                glbSQL = glbSQL & "nrRepeticoes smallint NULL ,"
                glbSQL = glbSQL & "cdVerba smallint NULL ,"
                glbSQL = glbSQL & "cdTipoVerba smallint NULL ,"
                glbSQL = glbSQL & "nmTabela varchar (30) NULL ,"
                glbSQL = glbSQL & "idImpressao varchar (1) NULL ,"
                glbSQL = glbSQL & "dsCaracterInutilizacao varchar (1) NULL ,"
                glbSQL = glbSQL & "dsNiveisFaixaSalarial MEMO NULL ,"
                glbSQL = glbSQL & "cdIndicadorFuncional smallint NULL"
                glbSQL = glbSQL & ")"
            Else
                ' Both branches declare the same 20 columns in the same order as the select list
                ' below. No key is added to this table, so duplicate field rows are accepted.
                glbSQL = "CREATE TABLE ContraChequeRelatorioCampo ("
                glbSQL = glbSQL & "cdRelatorio INTEGER,"
                glbSQL = glbSQL & "cdTipoRegistro INTEGER,"
                glbSQL = glbSQL & "nrCampoBoletim INTEGER,"
                glbSQL = glbSQL & "nrLinha INTEGER,"
                glbSQL = glbSQL & "nrColuna INTEGER,"
                glbSQL = glbSQL & "inTotal TEXT(10),"
                glbSQL = glbSQL & "dsLabelCabecalho TEXT(30),"
                glbSQL = glbSQL & "vlTamanhoCampo INTEGER,"
                glbSQL = glbSQL & "vlDecimaisCampo INTEGER,"
                glbSQL = glbSQL & "inImprimeDescricao INTEGER,"
                glbSQL = glbSQL & "inMascaraCampo TEXT(30),"
                glbSQL = glbSQL & "dsConteudoInformado MEMO,"
                glbSQL = glbSQL & "nrRepeticoes INTEGER,"
                glbSQL = glbSQL & "cdVerba INTEGER,"
                glbSQL = glbSQL & "cdTipoVerba INTEGER,"
                glbSQL = glbSQL & "nmTabela TEXT (30),"
                glbSQL = glbSQL & "idImpressao TEXT (1),"
                glbSQL = glbSQL & "dsCaracterInutilizacao TEXT (1),"
                glbSQL = glbSQL & "dsNiveisFaixaSalarial MEMO,"
                glbSQL = glbSQL & "cdIndicadorFuncional INTEGER "
                glbSQL = glbSQL & ")"

            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = ePlataforma.Access Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "Insert into ContraChequeRelatorioCampo"
            glbSQL = glbSQL & " Select "
            glbSQL = glbSQL & "cdRelatorio,"
            ' Every migrated field row gets cdTipoRegistro 1. All other values come across
            ' unchanged, matched by position.
            glbSQL = glbSQL & "1 as cdTipoRegistro,"
            glbSQL = glbSQL & "nrCampoBoletim,"
            glbSQL = glbSQL & "nrLinha,"
            glbSQL = glbSQL & "nrColuna,"
            glbSQL = glbSQL & "inTotal,"
            glbSQL = glbSQL & "dsLabelCabecalho,"
            glbSQL = glbSQL & "vlTamanhoCampo,"
            glbSQL = glbSQL & "vlDecimaisCampo,"
            glbSQL = glbSQL & "inImprimeDescricao,"
            glbSQL = glbSQL & "inMascaraCampo,"
            glbSQL = glbSQL & "dsConteudoInformado,"
            glbSQL = glbSQL & "nrRepeticoes,"
            glbSQL = glbSQL & "cdVerba,"
            glbSQL = glbSQL & "cdTipoVerba,"
            glbSQL = glbSQL & "nmTabela,"
            glbSQL = glbSQL & "idImpressao,"
            glbSQL = glbSQL & "dsCaracterInutilizacao,"
            glbSQL = glbSQL & "dsNiveisFaixaSalarial,"
            glbSQL = glbSQL & "cdIndicadorFuncional"
            glbSQL = glbSQL & " From PosicaoCampoRelatorio"
            glbSQL = glbSQL & " Where cdTipoRelatorio = 3"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' Runs after the insert and regardless of its result, the same as the
            ' ParametroRelatorio move above.
            glbSQL = "Delete from PosicaoCampoRelatorio"
            glbSQL = glbSQL & " Where cdTipoRelatorio = 3"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only when AuditaBaseDados returns True for nrContaDebito with the "N" argument. It
    ''' keeps the existing values through a temporary copy, replaces the column with a TEXT(12)
    ''' column, writes the values back and drops the copy.
    ''' </summary>
    Public Sub AtualizaTabelaInstalacaoCreditoBancario_5070400()
        If AuditaBaseDados("GP", "InstalacaoCreditoBancario", "nrContaDebito", "N", 0) Then

            'Criando uma tabela temporária
            glbSQL = "Select * INTO TempInstalacaoCreditoBancario FROM InstalacaoCreditoBancario"
            ' SELECT INTO creates the temporary table and copies every row. This must happen
            ' before the DROP COLUMN below, or the old nrContaDebito values would be lost.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = ePlataforma.Access Then
                glbDatabase.TableDefs.Refresh()
            End If

            'Deletando a coluna da tabela original
            glbSQL = "ALTER TABLE InstalacaoCreditoBancario DROP COLUMN nrContaDebito"
            ' Dropping and re-adding the column changes its type. After the ADD below, the new
            ' column is empty on every row until the loop refills it.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = ePlataforma.Access Then
                glbDatabase.TableDefs.Refresh()
            End If

            'Adicionando nova coluna na tabela original
            glbSQL = "ALTER TABLE InstalacaoCreditoBancario ADD COLUMN nrContaDebito TEXT(12)"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            'Inserindo os dados na tabela original
            glbSQL = "SELECT * FROM TempInstalacaoCreditoBancario"

            ' The copy is opened as a Dynaset, and the loop walks glbSnapShot as the recordset for
            ' this SELECT.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            ' Each temporary row produces one UPDATE. The loop ends at EOF, so an empty
            ' InstalacaoCreditoBancario issues no updates.
            While Not glbSnapShot.EOF

                glbSQL = "UPDATE InstalacaoCreditoBancario "
                ' The value is turned into a string and each double quote is doubled, so it fits
                ' inside the double-quoted literal. For example, 12"3 becomes "12""3".
                glbSQL = glbSQL & " SET nrContaDebito = """ & Replace(CStr(glbSnapShot("nrContaDebito").Value), """", """""") & """"
                ' Rows are matched on nmBanco, and the trailing & "" forces a string before
                ' Replace. Rows that share a bank name all receive the value from whichever
                ' temporary row with that name is processed last.
                glbSQL = glbSQL & " WHERE nmBanco = """ & Replace(glbSnapShot("NmBanco").Value & "", """", """""") & """"

                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                ElseIf glbPlataforma = ePlataforma.Access Then
                    glbDatabase.TableDefs.Refresh()
                End If

                glbSnapShot.MoveNext()
            End While
            ' The recordset is closed before the DROP below removes the table it reads from.
            glbSnapShot.Close()

            'Deletando a tabela temporária
            glbSQL = "DROP TABLE TempInstalacaoCreditoBancario"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                ' On a failed drop the sub returns at once after logging, so the Access TableDefs
                ' refresh below is skipped.
                Exit Sub
            End If
            If glbPlataforma = ePlataforma.Access Then
                glbDatabase.TableDefs.Refresh()
            End If
        End If
    End Sub
End Module
