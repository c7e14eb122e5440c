' Applies schema changes to the company database for several payroll tables and seeds a fixed list
' of process-type codes. Each AlterTab routine asks AuditaBaseDados about one column and, only
' when it returns False, issues ALTER TABLE through supCreateRecordset; every column it adds is
' then backfilled so existing rows hold a defined value instead of Null. All statements share the
' module-wide glbSQL, the company connection globals, glbPlataforma and the log file locFile. A
' failed statement writes its SQL and the error to locFile and sets glbRelatorioCancelado, but the
' routine still runs its remaining steps. When glbPlataforma is 1, the table definitions are
' refreshed after each schema change so later statements see the altered columns.
Option Strict Off
Option Explicit On

Imports VBLibrary.VB6
Imports VBLibrary
Imports SULibrary
Imports GP.Global
Imports GP.Comum
Imports GPDominio
Imports GPDAO
Partial Module AfastamentoIntervaloHistory
	
    ''' <summary>
    ''' Widens GeradorCampo.dsMascaraCampo to VARCHAR(50) when the audit check reports that the
    ''' column does not match.
    ''' </summary>
    Private Sub AlterTabGeradorCampo()

        ' The arguments "A" and 50 are passed to the check exactly as given. A True result means
        ' the change is not needed, so nothing in the block runs.
        If Not AuditaBaseDados("GP", "GeradorCampo", "dsMascaraCampo", "A", 50) Then

            ' Runs supTrataDependenciaTabela on the column before its type is altered. A failure
            ' is logged and flagged, but the ALTER below is still attempted.
            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "GeradorCampo", "dsMascaraCampo", 2) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

            ' Changing the type with ALTER COLUMN keeps the existing values in the column, unlike
            ' dropping and re-adding it.
            glbSQL = "ALTER TABLE GeradorCampo " & "ALTER COLUMN dsMascaraCampo VARCHAR(50) "

            ' A False return from supCreateRecordset is treated as failure. Err.Number and
            ' ErrorToString then describe the error it left behind, so the logging must run before
            ' any other call that could reset Err.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                Call VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                Call VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' On platform 1 this refresh also runs after a successful ALTER, so TableDefs is
            ' refreshed twice in that case and once when the ALTER failed.
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds the SMALLINT flag inImprimiFormatador to HistoricoFuncionario and sets it to 0 on every
    ''' row that existed before the column.
    ''' </summary>
    Private Sub AlterTabHistoricoFuncionario()

        ' Here the check is given a blank type and size 0, the same pattern used for columns that
        ' are being added rather than resized.
        If Not AuditaBaseDados("GP", "HistoricoFuncionario", "inImprimiFormatador", " ", 0) Then

            glbSQL = "ALTER TABLE HistoricoFuncionario " & "ADD inImprimiFormatador SMALLINT "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                Call VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                Call VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' A newly added column is Null on existing rows. This update turns those rows into 0,
            ' so code that reads the flag sees a number. Rows already set are left alone.
            glbSQL = "UPDATE HistoricoFuncionario set inImprimiFormatador = 0 " & "WHERE inImprimiFormatador is Null "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                Call VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                Call VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs three independent migrations on Funcionario: the pay-on-dismissal-day flag, the FLOAT
    ''' type of nrFichaRegistro, and the inGeraNrFichaRegistro flag. Each is guarded by its own
    ''' audit check, so any subset can run.
    ''' </summary>
    Private Sub AlterTabFuncionario()

        If Not AuditaBaseDados("GP", "Funcionario", "inPagaDiaDesligamento", " ", 0) Then

            ' The column holds one character. The backfill below defaults it to 'S', and the copy
            ' after that can overwrite it per contract.
            glbSQL = "ALTER TABLE Funcionario " & "ADD inPagaDiaDesligamento VARCHAR(1) "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                Call VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                Call VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' This runs before the copy from HistoricoRescisao, so employees with no matching
            ' rescission row keep 'S'. Rows with a match take the rescission value. For example, a
            ' contract whose rescission row holds 'N' ends with 'N'.
            glbSQL = "UPDATE Funcionario set inPagaDiaDesligamento = 'S' " & "WHERE inPagaDiaDesligamento is Null"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                Call VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                Call VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

            ' UPDATE with a join has no common syntax, so the statement is built per platform. The
            ' text differs only in clause order, and every branch joins on both cdMatricula and
            ' sqContrato.
            Select Case glbPlataforma
                ' Platform 1 uses the form where the join follows the UPDATE table name and SET
                ' comes last.
                Case 1
                    glbSQL = "Update Funcionario"
                    glbSQL = glbSQL & " Inner Join HistoricoRescisao ON ("
                    glbSQL = glbSQL & " HistoricoRescisao.cdMatricula = Funcionario.cdMatricula"
                    glbSQL = glbSQL & " And HistoricoRescisao.sqContrato = Funcionario.sqContrato)"
                    glbSQL = glbSQL & " Set Funcionario.inPagaDiaDesligamento = HistoricoRescisao.inPagaDiaDesligamento"
                ' Platform 2 and every other value use the UPDATE ... SET ... FROM ... INNER JOIN
                ' form. The two branches produce identical text.
                Case 2
                    glbSQL = "Update Funcionario"
                    glbSQL = glbSQL & " Set Funcionario.inPagaDiaDesligamento = HistoricoRescisao.inPagaDiaDesligamento"
                    glbSQL = glbSQL & " From Funcionario"
                    glbSQL = glbSQL & " Inner Join HistoricoRescisao ON ("
                    glbSQL = glbSQL & " HistoricoRescisao.cdMatricula = Funcionario.cdMatricula"
                    glbSQL = glbSQL & " And HistoricoRescisao.sqContrato = Funcionario.sqContrato)"
                Case Else
                    glbSQL = "Update Funcionario"
                    glbSQL = glbSQL & " Set Funcionario.inPagaDiaDesligamento = HistoricoRescisao.inPagaDiaDesligamento"
                    glbSQL = glbSQL & " From Funcionario"
                    glbSQL = glbSQL & " Inner Join HistoricoRescisao ON ("
                    glbSQL = glbSQL & " HistoricoRescisao.cdMatricula = Funcionario.cdMatricula"
                    glbSQL = glbSQL & " And HistoricoRescisao.sqContrato = Funcionario.sqContrato)"
            End Select

            ' If one contract had several HistoricoRescisao rows, the join would match Funcionario
            ' more than once. The statement does not choose among them.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                Call VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                Call VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

        End If

        ' This block runs whether or not the inPagaDiaDesligamento block above ran. Its check is
        ' passed "F" and 0 for nrFichaRegistro.
        If Not AuditaBaseDados("GP", "Funcionario", "nrFichaRegistro", "F", 0) Then
            ' As with GeradorCampo, dependencies are handled first, and a failure here does not
            ' stop the ALTER COLUMN that follows.
            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "Funcionario", "nrFichaRegistro", 2) Then
                Call VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                Call VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

            ' Turns nrFichaRegistro into FLOAT in place. The later comparison with 0 relies on the
            ' column being numeric.
            glbSQL = "ALTER TABLE Funcionario " & "ALTER COLUMN nrFichaRegistro FLOAT "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                Call VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                Call VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' Adds inGeraNrFichaRegistro and derives its starting value from nrFichaRegistro through
        ' two updates that must run in this order.
        If Not AuditaBaseDados("GP", "Funcionario", "inGeraNrFichaRegistro", " ", 0) Then

            glbSQL = "ALTER TABLE Funcionario " & "ADD inGeraNrFichaRegistro SMALLINT "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                Call VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                Call VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' First every Null becomes 0, which marks the row as having no generated registration
            ' number.
            glbSQL = "UPDATE Funcionario set inGeraNrFichaRegistro = 0 " & "WHERE inGeraNrFichaRegistro is Null"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                Call VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                Call VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

            ' Then rows that already carry a number are overwritten with -1, the value VB uses for
            ' True. For example, nrFichaRegistro 12 gives -1, while 0 or Null stays at 0. Running
            ' the two updates in the other order would leave every row at 0.
            glbSQL = "UPDATE Funcionario set inGeraNrFichaRegistro = -1 " & "WHERE nrFichaRegistro is not Null and nrFichaRegistro <> 0"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                Call VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                Call VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

        End If


    End Sub

    ''' <summary>
    ''' Brings Filial in line with Funcionario: nrFichaRegistro becomes FLOAT and a
    ''' nrFichaRegistroInicial column is added. The two parts are guarded separately.
    ''' </summary>
    Private Sub AlterTabFilial()

        ' Unlike the Funcionario and GeradorCampo type changes, this ALTER COLUMN is not preceded
        ' by supTrataDependenciaTabela.
        If Not AuditaBaseDados("GP", "Filial", "nrFichaRegistro", " ", 0) Then

            glbSQL = "ALTER TABLE Filial " & "ALTER COLUMN nrFichaRegistro FLOAT "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                Call VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                Call VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If

        ' The audit check decides whether the column must be added. The add and its backfill run
        ' together, so a branch left without a value only arises if the add succeeded and the
        ' update failed.
        If Not AuditaBaseDados("GP", "Filial", "nrFichaRegistroInicial", " ", 0) Then

            glbSQL = "ALTER TABLE Filial " & "ADD nrFichaRegistroInicial FLOAT "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                Call VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                Call VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' Existing branches start with 0, the same default the Funcionario flag uses for "no
            ' number".
            glbSQL = "UPDATE Filial set nrFichaRegistroInicial = 0 " & "WHERE nrFichaRegistroInicial is Null "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                Call VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                Call VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds the FLOAT amount vlDedDespesaMatlINSS to EntidadeExternaPagamento and zeroes it on
    ''' existing rows. Arithmetic on the column then never meets Null.
    ''' </summary>
    Private Sub AlterTabEntidadeExternaPagamento()

        If Not AuditaBaseDados("GP", "EntidadeExternaPagamento", "vlDedDespesaMatlINSS", " ", 0) Then

            glbSQL = "ALTER TABLE EntidadeExternaPagamento " & "ADD vlDedDespesaMatlINSS FLOAT "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                Call VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                Call VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' Only rows left Null by the ADD are touched, so rerunning this update is harmless.
            glbSQL = "UPDATE EntidadeExternaPagamento set vlDedDespesaMatlINSS = 0 " & "WHERE vlDedDespesaMatlINSS is Null "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
                Call VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                Call VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
                glbRelatorioCancelado = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Inserts process-type codes 100 through 110, eleven rows, each with its description. Nothing
    ''' checks first whether a code exists, and no audit guard is applied.
    ''' </summary>
    Private Sub InsertTipoProcesso()

        ' Every insert's result is discarded in an empty If. A failing insert is not logged and
        ' does not set glbRelatorioCancelado, and the remaining inserts still run. This happens,
        ' for instance, when the table rejects a code that is already present.
        glbSQL = "INSERT INTO TIPOPROCESSO (cdTipoProcesso, dsTipoProcesso ) VALUES (100, 'Horas Afast. Remunerado')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO TIPOPROCESSO (cdTipoProcesso, dsTipoProcesso ) VALUES (101, 'Horas Afast. Não Remunerado')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO TIPOPROCESSO (cdTipoProcesso, dsTipoProcesso ) VALUES (102, 'Horas Afast. Acidente +15 dias')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO TIPOPROCESSO (cdTipoProcesso, dsTipoProcesso ) VALUES (103, 'Horas Afast. Doença +15 dias')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO TIPOPROCESSO (cdTipoProcesso, dsTipoProcesso ) VALUES (104, 'Horas Faltas')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
        End If

        ' From this code onward, the VALUES lists omit the space after the comma. The SQL is
        ' unaffected.
        glbSQL = "INSERT INTO TIPOPROCESSO (cdTipoProcesso, dsTipoProcesso ) VALUES (105,'Distribuição Salarial')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO TIPOPROCESSO (cdTipoProcesso, dsTipoProcesso ) VALUES (106,'Custo Benefícios Mensais')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO TIPOPROCESSO (cdTipoProcesso, dsTipoProcesso ) VALUES (107,'Custo Horas Extras')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO TIPOPROCESSO (cdTipoProcesso, dsTipoProcesso ) VALUES (108,'Custo Horas Férias')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO TIPOPROCESSO (cdTipoProcesso, dsTipoProcesso ) VALUES (109,'Custo Indenizações')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
        End If

        glbSQL = "INSERT INTO TIPOPROCESSO (cdTipoProcesso, dsTipoProcesso ) VALUES (110,'Salário Variável')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapshot, glbPlataforma) Then
        End If

    End Sub

End Module
