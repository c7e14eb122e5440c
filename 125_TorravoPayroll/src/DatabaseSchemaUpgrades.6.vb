' Brings the company database schema up to version 5090300 by running a fixed series of
' table-altering routines and then recording the new version. AtualizaVersao5090300 is the public
' entry point, and it calls each private Alter/cria routine in turn. Every routine builds a
' statement in the shared glbSQL, runs it through supCreateRecordset against glbDataBaseEmpresa,
' and picks its syntax from glbPlataforma. Most column additions first ask AuditaBaseDados whether
' the column already exists, so a rerun skips columns that are already there. On platform 1,
' TableDefs.Refresh is called after changes so that later checks see the new structure.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Partial Module DatabaseSchemaUpgrades

    ''' <summary>
    ''' Rebuilds InstalacaoFPASHistorico as an empty copy of InstalacaoFPAS's structure and adds its
    ''' extra columns plus a primary key on DtReferencia. It then adds and backfills vlFAP and
    ''' vlRATReajustado on InstalacaoFPAS. Last, if the history table is empty, it seeds it with one
    ''' row built from the first InstalacaoFPAS row. The order matters: the history copy is taken
    ''' before InstalacaoFPAS gains its new columns.
    ''' </summary>
    Private Sub AlterTabSEFIPFAP()

        ' The history table is dropped on every run, so any history rows written before this
        ' upgrade are discarded.
        glbSQL = "DROP TABLE InstalacaoFPASHistorico"
        Call supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma)

        ' Platform 3 uses CREATE TABLE ... AS SELECT and the others use SELECT ... INTO. Both copy
        ' the columns and rows of InstalacaoFPAS.
        If glbPlataforma = 3 Then
            glbSQL = "Create Table InstalacaoFPASHistorico as Select InstalacaoFPAS.* from InstalacaoFPAS"
        Else
            glbSQL = "Select InstalacaoFPAS.* into InstalacaoFPASHistorico from InstalacaoFPAS"
        End If
        ' These are passed 0 instead of dbFailOnError, so a failure here does not go through the
        ' fail-on-error path used for the DROP.
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma)

        ' Only the column structure of the copy is wanted. Removing the copied rows lets the
        ' seeding step at the end see an empty table.
        glbSQL = "delete FROM InstalacaoFPASHistorico  "
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma)) = 0 AndAlso glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If
        ' The second refresh runs on platform 1 whether or not the DELETE succeeded, so the
        ' AuditaBaseDados checks below see the newly created table.
        If glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        ' A column that already came across in the copy from InstalacaoFPAS makes this check true,
        ' and the ALTER is then skipped.
        If Not AuditaBaseDados("GP", "InstalacaoFPASHistorico", "vlFAP", " ", 0) Then
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE InstalacaoFPASHistorico ADD COLUMN vlFAP DOUBLE "
            Else
                glbSQL = "ALTER TABLE InstalacaoFPASHistorico ADD vlFAP Float "
            End If
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma)) = 0 AndAlso glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If Not AuditaBaseDados("GP", "InstalacaoFPASHistorico", "vlRATReajustado", " ", 0) Then
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE InstalacaoFPASHistorico ADD COLUMN vlRATReajustado DOUBLE "
            Else
                glbSQL = "ALTER TABLE InstalacaoFPASHistorico ADD vlRATReajustado Float "
            End If
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma)) = 0 AndAlso glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If Not AuditaBaseDados("GP", "InstalacaoFPASHistorico", "vlRAT", " ", 0) Then
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE InstalacaoFPASHistorico ADD COLUMN vlRAT DOUBLE "
            Else
                glbSQL = "ALTER TABLE InstalacaoFPASHistorico ADD vlRAT Float "
            End If
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma)) = 0 AndAlso glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        If Not AuditaBaseDados("GP", "InstalacaoFPASHistorico", "vlContribEmpresa", " ", 0) Then
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE InstalacaoFPASHistorico ADD COLUMN vlContribEmpresa DOUBLE "
            Else
                glbSQL = "ALTER TABLE InstalacaoFPASHistorico ADD vlContribEmpresa Float "
            End If
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma)) = 0 AndAlso glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' On platform 2 the column is NOT NULL with a default, so rows already present get a
        ' value. On the other platforms it is added nullable.
        If Not AuditaBaseDados("GP", "InstalacaoFPASHistorico", "DtReferencia", " ", 0) Then
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE InstalacaoFPASHistorico ADD COLUMN DtReferencia DATETIME NOT NULL Constraint Refer default '01/01/1900'"
            Else
                glbSQL = "ALTER TABLE InstalacaoFPASHistorico ADD DtReferencia DATETIME "
            End If
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma)) = 0 AndAlso glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' DtReferencia becomes the primary key on all three platform branches, which allows at
        ' most one history row per reference date.
        If glbPlataforma = 1 Then
            glbSQL = "CREATE INDEX PrimaryKey ON InstalacaoFPASHistorico"
            glbSQL = glbSQL & "(DtReferencia) WITH PRIMARY"
        ElseIf glbPlataforma = 2 Then
            glbSQL = "ALTER TABLE InstalacaoFPASHistorico WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_InstalacaoFPASHistorico PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(DtReferencia)"
            glbSQL = glbSQL & " ON [PRIMARY]"
        Else
            glbSQL = "ALTER TABLE InstalacaoFPASHistorico ADD PRIMARY KEY (DtReferencia)"
        End If
        ' Unlike the column additions, this statement uses dbFailOnError plus dbSeeChanges.
        If (Not supCreateRecordset(glbSQL, dbFailOnError + dbSeeChanges, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma)) = 0 AndAlso glbPlataforma = 1 Then
            glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        If Not AuditaBaseDados("GP", "InstalacaoFPAS", "vlFAP", " ", 0) Then
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE InstalacaoFPAS ADD COLUMN vlFAP DOUBLE "
            Else
                glbSQL = "ALTER TABLE InstalacaoFPAS ADD vlFAP Float "
            End If
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma)) = 0 AndAlso glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            glbSQL = "UPDATE instalacaoFPAS set vlFAP = 1 "
            Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma)
        End If

        ' Shared by both backfill passes below. It holds CdSat divided by ten, passed through
        ' Format6 with four decimals and converted back to Double. For example, a CdSat of 2 gives
        ' 0.2.
        Dim dblRATReajustado As Double
        If Not AuditaBaseDados("GP", "InstalacaoFPAS", "vlRATReajustado", " ", 0) Then
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE InstalacaoFPAS ADD COLUMN vlRATReajustado DOUBLE "
            Else
                glbSQL = "ALTER TABLE InstalacaoFPAS ADD vlRATReajustado Float "
            End If
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma)) = 0 AndAlso glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' When no recordset variable is passed, supCreateRecordset leaves its result in
            ' glbSnapShot, which the next lines read.
            glbSQL = "select * from instalacaoFPAS"
            Call supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, DB_OPEN_DYNASET, glbPlataforma)
            ' Only the first row's CdSat is used, and the UPDATE has no WHERE clause, so that
            ' single value goes into every row of the table.
            If Not glbSnapShot.EOF Then
                dblRATReajustado = CDbl(Format6(glbSnapShot("CdSat").Value / 10, "0,0000", 0, 0))
                glbSQL = "UPDATE InstalacaoFPAS set vlRATReajustado = " & supConverteNumeroFormatoAmericano(dblRATReajustado)
                Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma)
            Else
                glbSQL = "UPDATE InstalacaoFPAS set vlRATReajustado = 0 where vlRATReajustado is null"
                Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma)
            End If
            glbSnapShot.Close()

            ' Any row whose vlRATReajustado is still null after the pass above gets 0.
            glbSQL = "UPDATE InstalacaoFPAS set vlRATReajustado = 0 where vlRATReajustado is null"
            Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma)
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        ' This block runs on every upgrade, not only when the columns were just added. It fills
        ' nulls so that older rows get usable values.
        glbSQL = "UPDATE instalacaoFPAS set vlFAP = 1 where vlFAP is null"
        Call supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma)

        ' Again only the first row supplies CdSat. An empty table leaves the value at 0.
        glbSQL = "Select * from InstalacaoFPAS "
        Dim rsInstalacaoFPAS As DAORecordset = Nothing
        Call supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, DB_OPEN_DYNASET, glbPlataforma, rsInstalacaoFPAS)
        If Not rsInstalacaoFPAS.EOF Then
            dblRATReajustado = CDbl(Format6(rsInstalacaoFPAS("CdSat").Value / 10, "0,0000", 0, 0))
        Else
            dblRATReajustado = 0
        End If
        rsInstalacaoFPAS.Close()

        ' Nulls are filled from the first row's derived value first. The statement at 186 then
        ' zeros anything still null.
        glbSQL = "UPDATE InstalacaoFPAS set vlRATReajustado = " & supConverteNumeroFormatoAmericano(dblRATReajustado) & " where vlRATReajustado is null"
        Call supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma)

        glbSQL = "UPDATE InstalacaoFPAS set vlRATReajustado = 0 where vlRATReajustado is null"
        Call supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma)

        glbSQL = "Select * from InstalacaoFPASHistorico "
        Call supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, DB_OPEN_DYNASET, glbPlataforma)
        If glbSnapShot.EOF Then
            glbSQL = "Select * from InstalacaoFPAS "
            Call supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, DB_OPEN_DYNASET, glbPlataforma, rsInstalacaoFPAS)
            If Not rsInstalacaoFPAS.EOF Then
                ' Column order here must match the VALUES list built below item by item. Numeric
                ' fields go through supConverteNumeroFormatoAmericano, and text fields are wrapped
                ' in double quotes after supDuplicaAspas.
                glbSQL = "INSERT INTO InstalacaoFPASHistorico ("
                glbSQL = glbSQL & "dtReferencia, "
                glbSQL = glbSQL & "TpInscricao, "
                glbSQL = glbSQL & "NrInscricao, "
                glbSQL = glbSQL & "TpAtividade, "
                glbSQL = glbSQL & "CdFPAS, "
                glbSQL = glbSQL & "CdSat, "
                glbSQL = glbSQL & "PcContribuicaoEmpresa, "
                glbSQL = glbSQL & "vlFAP, "
                glbSQL = glbSQL & "vlRATReajustado, "
                glbSQL = glbSQL & "InEmissaoTransporte, "
                glbSQL = glbSQL & "CdTerceiro, "
                glbSQL = glbSQL & "VlPendente, "
                glbSQL = glbSQL & "InPagamento, vlRAT, vlContribEmpresa, "
                glbSQL = glbSQL & "CdPagamentoGPS "
                glbSQL = glbSQL & ") VALUES ("
                ' The reference date is a fixed literal written between # delimiters in
                ' month/day/year order. It is the same on every platform.
                glbSQL = glbSQL & "#" & Format6("12/31/2009", "mm/dd/yyyy", 0, 0) & "#, "
                glbSQL = glbSQL & rsInstalacaoFPAS("tpInscricao").Value & ", "
                glbSQL = glbSQL & rsInstalacaoFPAS("nrInscricao").Value & ", "
                glbSQL = glbSQL & """" & supDuplicaAspas(CStr(rsInstalacaoFPAS("TpAtividade").Value)) & """, "
                glbSQL = glbSQL & rsInstalacaoFPAS("CdFpas").Value & ", "
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(rsInstalacaoFPAS("CdSat").Value)) & ", "
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(rsInstalacaoFPAS("PcContribuicaoEmpresa").Value)) & ", "
                ' The seed row always gets vlFAP 1, matching the default given to InstalacaoFPAS.
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(1) & ", "
                dblRATReajustado = CDbl(Format6(rsInstalacaoFPAS("CdSat").Value / 10, "0,0000", 0, 0))
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(dblRATReajustado) & ", "
                glbSQL = glbSQL & """" & supDuplicaAspas(CStr(rsInstalacaoFPAS("InEmissaoTransporte").Value)) & """, "
                glbSQL = glbSQL & rsInstalacaoFPAS("CdTerceiro").Value & ", "
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(rsInstalacaoFPAS("VlPendente").Value)) & ", "
                glbSQL = glbSQL & """" & supDuplicaAspas(CStr(rsInstalacaoFPAS("inPagamento").Value)) & """, "
                ' vlRAT and vlContribEmpresa are CdSat and PcContribuicaoEmpresa divided by ten
                ' without the Format6 rounding. For example, a PcContribuicaoEmpresa of 20 gives
                ' 2.
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(rsInstalacaoFPAS("CdSat").Value / 10)) & ", "
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(rsInstalacaoFPAS("PcContribuicaoEmpresa").Value / 10)) & ", "
                glbSQL = glbSQL & rsInstalacaoFPAS("cdPagamentoGps").Value
                glbSQL = glbSQL & ")"
                Call supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs every schema step for this version in a fixed sequence. It stamps the version only
    ''' after all of them have returned.
    ''' </summary>
    Public Sub AtualizaVersao5090300()

        ' This runs before the handler is installed, so an error while reading the reference date
        ' is not caught by Trata_Erro.
        glbDtRef = LeDataReferencia()

        ' Any unhandled error in the calls below jumps to Trata_Erro and skips the remaining steps
        ' and the version stamp.
        On Error GoTo Trata_Erro

        Call criaTabelaHistoricoBeneficario

        Call AlterTabInstalacaoCredBancario

        Call AlterTabDocumentoLegal

        Call AlterTabHistoricoQuadroVagas

        Call AlterTabMovimentoAtoLegal

        Call AlterTabMovimentoAtoLegalTabela

        Call AlterTabHistoricoCargo

        Call AlterTabCargo

        Call AlterTabEmpresa

        Call AlterTabelaFormula

        Call AlterTabelaIncidenciaCalculo

        Call criaTabelaFormulaRetDesprezar

        Call criaTabelaIncidenciaCalculoRetDesprezar

        Call IncializacaoCamposDaSolic104134

        Call AlterTabMotivoAfastamento

        ' This call comes after the other table changes and before the CamposObrigatoriosPessoa
        ' table is created.
        Call AlterTabSEFIPFAP

        Call CriaTabelaCamposObrigatoriosPessoa

        Call AlteraTabelaInstalacaoCreditoBancario

        ' supAtualizaVersao and AtualizaVersaoEmpresa are each given 5090300 twice.
        ' AtualizaVersaoEmpresa is called only if supAtualizaVersao returns True.
        If supAtualizaVersao(5090300, 5090300) Then
            If AtualizaVersaoEmpresa(5090300, 5090300) Then
                Exit Sub
            End If
        End If

' Control reaches this label on a raised error, and also when either version call returns False.
' In both cases the translated Err is shown as a critical message box.
Trata_Erro:
        Call MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)

    End Sub

    ''' <summary>
    ''' Adds three columns to InstalacaoCreditoBancario in one ALTER statement and then initializes
    ''' them. Failures are written to locFile, and glbRelatorioCancelado is set instead of raising.
    ''' </summary>
    Private Sub AlterTabInstalacaoCredBancario()
        ' Only cdEmpresaConveniada is checked. If it exists, dsTipoOrgao and cdMovimentacao are
        ' assumed to exist too, and the whole block is skipped.
        If Not AuditaBaseDados("GP", "InstalacaoCreditoBancario", "cdEmpresaConveniada", " ", 0) Then
            ' Platform 2 uses SMALLINT and VARCHAR(10) with NULL. The other platforms use ADD
            ' COLUMN with INTEGER and TEXT(10).
            If glbPlataforma = 2 Then
                glbSQL = " ALTER TABLE InstalacaoCreditoBancario "
                glbSQL = glbSQL & " ADD cdEmpresaConveniada SMALLINT NULL, "
                glbSQL = glbSQL & " dsTipoOrgao VARCHAR(10) NULL, "
                glbSQL = glbSQL & " cdMovimentacao SMALLINT NULL"
            Else
                glbSQL = " ALTER TABLE InstalacaoCreditoBancario "
                glbSQL = glbSQL & " ADD COLUMN cdEmpresaConveniada INTEGER, "
                glbSQL = glbSQL & " dsTipoOrgao TEXT(10), "
                glbSQL = glbSQL & " cdMovimentacao INTEGER"
            End If

            ' On failure, the statement and the current Err details are written to locFile and the
            ' run is flagged as cancelled. Execution then still continues to the UPDATE.
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' Atribuir valores '0' ou ''
            glbSQL = " UPDATE InstalacaoCreditoBancario "
            ' There is no WHERE clause, so every existing row gets 0 or an empty string in the
            ' three new columns. This runs only in the same pass that added them.
            glbSQL = glbSQL & " SET cdEmpresaConveniada = 0, dsTipoOrgao = '', cdMovimentacao = 0"
            If Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, DB_OPEN_SNAPSHOT, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

End Module
