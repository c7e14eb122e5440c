' Brings the company database and main menu up to date each time the unified modules are entered.
' ExecutarProcessosEntradaModulosUnificados calls a fixed sequence of schema and setup routines,
' adjusts menu items, and then hands off to the later initialisation steps. Every database step
' follows the same pattern: it builds SQL in the shared global glbSQL, runs it with
' supCreateRecordset against glbDataBaseEmpresa, and reads any results through the shared
' glbSnapShot. Because each step overwrites that shared state, the steps must run one after
' another. IncluiTabelaNaturezaAtoLegal drops and rebuilds the legal-document nature table, seeds
' it with 13 codes, and then extends DocumentoLegal and AtoTipoMovimento.
Imports GP.Toast
Imports GP.Calculo
Imports GP.Dominio
Imports VBLibrary
Imports SULibrary
Imports GP.DAO

Partial Public Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' The order of the calls is the only coordination between them. dadosSelecaoFuncionario is
    ''' used only by ExecutaProcedimentosAtoLegal, which runs after IncluiTabelaNaturezaAtoLegal has
    ''' already rebuilt the nature table.
    ''' </summary>
    Public Sub ExecutarProcessosEntradaModulosUnificados(ByVal dadosSelecaoFuncionario As Seleciona)
        Call CriaIndexFuncionario()
        Call AtualizaVariavel()
        Call IncluiTabelaNaturezaAtoLegal()
        Call AtualizaTabelaCorr()
        Call Criatabelasalva()
        Call CriaTabelas()

        ' Visible takes the result of the comparison directly, so any client value other than that
        ' exact string hides this menu.
        mdiPrincipal.menuContFrequencia.Visible = glbClienteCustomizado = "PM MONTES CLAROS"

        ' Only rows where inPagarComoAdto is null are set to 0, and rows that already have a value
        ' are left alone. Once every row is filled, running this again on each entry changes
        ' nothing.
        glbSQL = "UPDATE PeriodoConcessao set inPagarComoAdto = 0"
        glbSQL = glbSQL & " where inPagarComoAdto is null"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        Call AtualizaInstalacaoCredBancario()
        Call AtualizaCamposBaseDadosContLocal()

        Call AtualizaTabelaTipoClassificacaoContabilCampo()
        Call CriaTabelaCAGEDVerba()
        Call CriaTabelaSEFIPVerba()
        Call CriaTabelaGPSVerba()
        Call CriaTabelaGRFCVerba()
        Call CriaTabelaResponsavelCAGED()
        Call CriaTabelaExtratoContribuicao()

        ' This only ever disables the menu, for example when glbDtRef falls in 2012. For 2013 or
        ' later the item keeps whatever state it already had.
        If Year(glbDtRef) < 2013 Then
            mdiPrincipal.menuDirfEl.Enabled = False
        End If

        Call AtualizaCampoBaseDados(0)

        Call ExecutaProcedimentosAtoLegal(dadosSelecaoFuncionario)
        Call VerificaBaseAV()

        CriaTabelasConcursoPublico()

        ExecutarVerificacoesPortalDoServidor()

        Call InicializacaoModuloConverte()
    End Sub

    ''' <summary>
    ''' Acts only when glbPlataforma is 1. glbParametro serves as a found flag while the code scans
    ''' the index field lists of Funcionario. Both sides are upper-cased, so the substring match
    ''' ignores case, and any index whose Fields text contains cdPessoa counts as already present.
    ''' </summary>
    Private Sub CriaIndexFuncionario()
        If glbPlataforma = 1 Then
            glbParametro = False
            ' Stops at the first matching index. If nothing matches, glbParametro stays False and
            ' the index gets created.
            For i = 0 To glbDataBaseEmpresa.TableDefs("Funcionario").Indexes.Count - 1
                If InStr(UCase(glbDataBaseEmpresa.TableDefs("Funcionario").Indexes(i).Fields), UCase("cdpessoa")) > 0 Then
                    glbParametro = True
                    Exit For
                End If
            Next i
            If Not CBool(glbParametro) Then
                glbSQL = "Create Index KEY_cdPessoa on Funcionario(cdPessoa)"
                If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                End If
                ' Refreshes the collection so that TableDefs includes the index that was just
                ' created.
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs in this order: clear the dependencies of NaturezaDocumentoLegal, drop its constraints,
    ''' drop the table, recreate and seed it, and then extend the related tables.
    ''' </summary>
    Public Sub IncluiTabelaNaturezaAtoLegal()
        supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbPlataforma, "NaturezaDocumentoLegal", "", 2)

        'Deleta a Default Constraint

        glbSQL = "SELECT *"
        glbSQL = glbSQL & " from sysobjects"
        glbSQL = glbSQL & " WHERE parent_obj in"
        glbSQL = glbSQL & " (Select sysindexes.id"
        glbSQL = glbSQL & " from sysindexes, sysobjects"
        glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
        glbSQL = glbSQL & " and sysobjects.name = 'NaturezaDocumentoLegal')"

        ' This query finds the objects whose parent is the NaturezaDocumentoLegal table. If there
        ' are none (EOF), the code falls back to using the table's sysindexes entries as the names
        ' to drop. Otherwise it drops each object it found.
        If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            If glbSnapShot.EOF Then
                glbSnapShot.Close()

                glbSQL = "Select sysindexes.*"
                glbSQL = glbSQL & " from sysindexes, sysobjects"
                glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
                glbSQL = glbSQL & " and sysobjects.name = 'NaturezaDocumentoLegal'"

                If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                    Do Until glbSnapShot.EOF
                        glbSQL = "ALTER TABLE NaturezaDocumentoLegal "
                        glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot("Name").Value
                        ' The result of each DROP CONSTRAINT is not checked, so a name that cannot
                        ' be dropped is simply skipped.
                        supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
                        glbSnapShot.MoveNext()
                    Loop
                End If
            Else
                Do Until glbSnapShot.EOF
                    glbSQL = "ALTER TABLE NaturezaDocumentoLegal "
                    glbSQL = glbSQL & "DROP CONSTRAINT " & glbSnapShot("Name").Value
                    supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
                    glbSnapShot.MoveNext()
                Loop
            End If
            ' In both branches this closes whichever recordset glbSnapShot holds last.
            glbSnapShot.Close()
        End If

        ' If at least one object with this name exists, the table is dropped. That way the inserts
        ' below start from an empty table and do not collide with the primary key.
        glbSQL = "Select count(*) as numero from sysobjects "
        glbSQL = glbSQL & " Where Name = 'NaturezaDocumentoLegal'"

        ' Everything from here to the end of the routine, including the DocumentoLegal and
        ' AtoTipoMovimento changes, runs only if this count query succeeds.
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) = True Then
            If glbSnapShot("Numero").Value > 0 Then
                glbSQL = "Drop Table NaturezaDocumentoLegal"
                supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            End If
            glbSnapShot.Close()

            ' The table is created only when AuditaBaseDados returns False for
            ' NaturezaDocumentoLegal.
            If Not AuditaBaseDados("GP", "NaturezaDocumentoLegal", "", "", 0) Then
                glbSQL = "CREATE TABLE NaturezaDocumentoLegal ("
                glbSQL = glbSQL & "cdNaturezaDocumentoLegal SMALLINT NOT NULL,"
                glbSQL = glbSQL & "dsNaturezaDocumentoLegal VARCHAR(65))"

                ' A failure sets glbRelatorioCancelado, but execution still continues to the key
                ' and the inserts.
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    glbRelatorioCancelado = True
                End If

                ' WITH NOCHECK adds the clustered primary key without checking existing rows. The
                ' key exists before the inserts, so the codes 1 to 13 must stay distinct or the
                ' duplicate insert fails.
                glbSQL = "ALTER TABLE NaturezaDocumentoLegal WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_NaturezaDocumentoLegal PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdNaturezaDocumentoLegal)"
                glbSQL = glbSQL & " ON [PRIMARY]"
                If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    glbRelatorioCancelado = True
                End If

                'INSERE AS NATUREZAS DE DOCUMENTOS LEGAIS PADRÃO PARA ATOS LEGAIS

                '1  PPA ou suas Alterações
                '2  LDO ou suas Alterações
                '3  LOA ou suas Alterações
                '4  Lei Orgânica do Município ou Alterações
                '5  Estatuto do Servidor Público ou Alterações
                '6  Código Tributário Municipal ou Alterações
                '7  Lei de Contratação Temporária(ACTs) ou Alterações
                '8  Lei que Instituiu o Quadro de Pessoal ou Alterações
                '9  Lei de Fixação de Subsídios dos Agentes Políticos ou Alterações
                '10 Edital de Licitição
                '11 Contrato
                '12 Convênio
                '13 Edital de Concurso Público

                glbSQL = " INSERT INTO NaturezaDocumentoLegal (cdNaturezaDocumentoLegal,dsNaturezaDocumentoLegal)"
                ' Each insert's result is ignored. Codes and descriptions follow the list above,
                ' one statement per code.
                glbSQL = glbSQL & " values (1,'PPA ou suas Alterações')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

                glbSQL = " INSERT INTO NaturezaDocumentoLegal (cdNaturezaDocumentoLegal,dsNaturezaDocumentoLegal)"
                glbSQL = glbSQL & " values (2,'LDO ou suas Alterações')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

                glbSQL = " INSERT INTO NaturezaDocumentoLegal (cdNaturezaDocumentoLegal,dsNaturezaDocumentoLegal)"
                glbSQL = glbSQL & " values (3,'LOA ou suas Alterações')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

                glbSQL = " INSERT INTO NaturezaDocumentoLegal (cdNaturezaDocumentoLegal,dsNaturezaDocumentoLegal)"
                glbSQL = glbSQL & " values (4,'Lei Orgânica do Município ou Alterações')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

                glbSQL = " INSERT INTO NaturezaDocumentoLegal (cdNaturezaDocumentoLegal,dsNaturezaDocumentoLegal)"
                glbSQL = glbSQL & " values (5,'Estatuto do Servidor Público ou Alterações')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

                glbSQL = " INSERT INTO NaturezaDocumentoLegal (cdNaturezaDocumentoLegal,dsNaturezaDocumentoLegal)"
                glbSQL = glbSQL & " values (6,'Código Tributário Municipal ou Alterações')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

                glbSQL = " INSERT INTO NaturezaDocumentoLegal (cdNaturezaDocumentoLegal,dsNaturezaDocumentoLegal)"
                glbSQL = glbSQL & " values (7,'Lei de Contratação Temporária(ACTs) ou Alterações')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

                glbSQL = " INSERT INTO  NaturezaDocumentoLegal (cdNaturezaDocumentoLegal,dsNaturezaDocumentoLegal)"
                glbSQL = glbSQL & " values (8,'Lei que Instituiu o Quadro de Pessoal ou Alterações')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

                glbSQL = " INSERT INTO NaturezaDocumentoLegal (cdNaturezaDocumentoLegal,dsNaturezaDocumentoLegal)"
                glbSQL = glbSQL & " values (9,'Lei de Fixação de Subsídios dos Agentes Políticos ou Alterações')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

                glbSQL = " INSERT INTO NaturezaDocumentoLegal (cdNaturezaDocumentoLegal,dsNaturezaDocumentoLegal)"
                glbSQL = glbSQL & " values (10,'Edital de Licitição')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

                glbSQL = " INSERT INTO NaturezaDocumentoLegal (cdNaturezaDocumentoLegal,dsNaturezaDocumentoLegal)"
                glbSQL = glbSQL & " values (11,'Contrato')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

                glbSQL = " INSERT INTO NaturezaDocumentoLegal (cdNaturezaDocumentoLegal,dsNaturezaDocumentoLegal)"
                glbSQL = glbSQL & " values (12,'Convênio')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

                glbSQL = " INSERT INTO NaturezaDocumentoLegal (cdNaturezaDocumentoLegal,dsNaturezaDocumentoLegal)"
                glbSQL = glbSQL & " values (13,'Edital de Concurso Público')"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

            End If
            glbSQL = "DROP TABLE NaturezaDocumentoLegal"

            ' When AuditaBaseDados returns False for this column, the column is added and existing
            ' documents get 0. Code 0 is not one of the seeded codes 1 to 13.
            If Not AuditaBaseDados("GP", "DocumentoLegal", "cdNaturezaDocumentoLegal", "", 0) Then
                glbSQL = "ALTER TABLE DocumentoLegal ADD COLUMN cdNaturezaDocumentoLegal INTEGER"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

                glbSQL = "UPDATE DocumentoLegal set cdNaturezaDocumentoLegal = 0  WHERE cdNaturezaDocumentoLegal is null"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            End If


            ' No check for existing rows comes before these two inserts, and their results are
            ' ignored. They are attempted on every call that reaches this point.
            glbSQL = " INSERT INTO AtoTipoMovimento (CdTipoMovimentoAto,DsTipoMovimentoAto,inTabelaMovimento)"
            glbSQL = glbSQL & " values (18,'Recebimento Cessão',1)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

            glbSQL = " INSERT INTO AtoTipoMovimento (CdTipoMovimentoAto,DsTipoMovimentoAto,inTabelaMovimento)"
            glbSQL = glbSQL & " values (19,'Pensão',1)"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        End If

    End Sub

End Module
