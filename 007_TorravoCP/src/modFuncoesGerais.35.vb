' Creates database structures, when they are missing, for two sets of tables and seeds one lookup
' table. Before each CREATE TABLE or ALTER TABLE the code checks whether the table or constraint
' already exists, and every failed statement ends the routine with a False result.
' funCriarEstruturaDespesaRelacionamentoEducacaoPBI236385 runs its steps in a fixed order: it
' rebuilds the primary keys on DESPESA and DespesaSecundaria, builds the education tables in the
' PA database, builds the link tables in the movement database, and then calls
' funInicializarDespesaRelacionamentoEducacaoPBI236385, which runs the insert routines one after
' another. funCriarEstruturaParametrizacaoSIOPEPBI315258 ends with a foreign key to
' TIPO_ENSINO_SUBGRUPO_DESPESA, a table the education routine creates, so that table must already
' exist for the SIOPE routine to finish. Both creation routines share the global connection values
' glbDataBasePAODBC, glbDatabaseMvtoODBC and glbPlataforma.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices.Marshal
Imports SUControls
Imports SULibrary.modSUException
Imports SULibrary.modSUMensagem
Imports SULibrary.modSUMensagens
Imports SULibrary.modSUSQL
Imports SULibrary.modSUTexto
Imports GARMETIX.Financeira.Aplicacao.Apropriacao
Imports GARMETIX.Financeira.Aplicacao.Contas
Imports GARMETIX.Financeira.Aplicacao.Empenho
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Apropriacao

Partial Public Module modFuncoesGerais
    ''' <summary>
    ''' Creates the SIOPE tables in the PA database in dependency order. Lookup tables come first,
    ''' then PLANILHA_SIOPE, which references them, then REGRA_SIOPE, which references
    ''' PLANILHA_SIOPE, and so on. Each block is guarded only by the existence of its table, so the
    ''' constraint statements inside a block run only in the same call that creates the table.
    ''' </summary>
    Public Function funCriarEstruturaParametrizacaoSIOPEPBI315258() As Boolean
        ' Set to False at the start so that every Exit Function below returns failure; only the
        ' final assignment reports success.
        funCriarEstruturaParametrizacaoSIOPEPBI315258 = False
        'SUBFUNCAO_SIOPE
        If Not fugExisteTabela("SUBFUNCAO_SIOPE", glbDataBasePAODBC) Then
            ' Creates the table without a key and adds the primary key in a separate statement. If
            ' the CREATE succeeds but the ALTER fails, the next call finds the table already
            ' present and skips the whole block, including the ALTER.
            If Not supExecutaSQL("CREATE TABLE [SUBFUNCAO_SIOPE]                     " & _
                                 "(                                         " & _
                                 " [ID] int NOT NULL,                       " & _
                                 " [DESCRICAO] varchar(64) NULL             " & _
                                 ")                                         " _
                                 , 512, glbDataBasePAODBC) Then Exit Function
            ' The clustered primary key on ID must exist before PLANILHA_SIOPE can declare a
            ' foreign key that points at SUBFUNCAO_SIOPE.ID.
            If Not supExecutaSQL("ALTER TABLE [SUBFUNCAO_SIOPE]" & _
                                 " ADD CONSTRAINT [PK_SUBFUNCAO_SIOPE]" & _
                                 " PRIMARY KEY CLUSTERED ([ID] ASC)", 512, glbDataBasePAODBC) Then Exit Function
        End If
        'TIPO_ENSINO_SIOPE
        If Not fugExisteTabela("TIPO_ENSINO_SIOPE", glbDataBasePAODBC) Then
            ' Same shape as SUBFUNCAO_SIOPE. It must be created before PLANILHA_SIOPE because of
            ' the foreign key added there.
            If Not supExecutaSQL("CREATE TABLE [TIPO_ENSINO_SIOPE]                   " & _
                                 "(                                         " & _
                                 " [ID] int NOT NULL,                       " & _
                                 " [DESCRICAO] varchar(64) NULL             " & _
                                 ")                                         " _
                                 , 512, glbDataBasePAODBC) Then Exit Function
            If Not supExecutaSQL("ALTER TABLE [TIPO_ENSINO_SIOPE]" & _
                                 " ADD CONSTRAINT [PK_TIPO_ENSINO_SIOPE]" & _
                                 " PRIMARY KEY CLUSTERED ([ID] ASC)", 512, glbDataBasePAODBC) Then Exit Function
        End If
        'PLANILHA_SIOPE
        If Not fugExisteTabela("PLANILHA_SIOPE", glbDataBasePAODBC) Then
            ' Each PLANILHA_SIOPE row can point at one TIPO_ENSINO_SIOPE row and one
            ' SUBFUNCAO_SIOPE row. Both link columns are nullable, so a row may have neither link.
            If Not supExecutaSQL("CREATE TABLE [PLANILHA_SIOPE]                      " & _
                                 "(                                         " & _
                                 " [ID] int NOT NULL,                       " & _
                                 " [ID_TIPO_ENSINO_SIOPE] int NULL,         " & _
                                 " [ID_SUBFUNCAO_SIOPE] int NULL,           " & _
                                 " [SUBFUNCAO_PADRAO] char(1) NULL          " & _
                                 ")                                         " _
                                 , 512, glbDataBasePAODBC) Then Exit Function

            If Not supExecutaSQL("ALTER TABLE [PLANILHA_SIOPE]" & _
                                 " ADD CONSTRAINT [PK_PLANILHA_SIOPE]" & _
                                 " PRIMARY KEY CLUSTERED ([ID] ASC)", 512, glbDataBasePAODBC) Then Exit Function
            ' Needs SUBFUNCAO_SIOPE and its primary key from the block above. With No Action on
            ' delete and update, a referenced SUBFUNCAO_SIOPE row cannot be removed while a
            ' PLANILHA_SIOPE row still points at it.
            If Not supExecutaSQL("ALTER TABLE [PLANILHA_SIOPE]" & _
                                 " ADD CONSTRAINT [FK_SUBFUNCAO_SIOPE-PLANILHA_SIOPE]" & _
                                 " FOREIGN KEY ([ID_SUBFUNCAO_SIOPE]) REFERENCES [SUBFUNCAO_SIOPE] ([ID])" & _
                                 " ON DELETE No Action ON UPDATE No Action", 512, glbDataBasePAODBC) Then Exit Function
            ' Second foreign key on the same table. It depends on the TIPO_ENSINO_SIOPE block
            ' having run earlier in this function.
            If Not supExecutaSQL("ALTER TABLE [PLANILHA_SIOPE]" & _
                                 " ADD CONSTRAINT [FK_TIPO_ENSINO_SIOPE-PLANILHA_SIOPE]" & _
                                 " FOREIGN KEY ([ID_TIPO_ENSINO_SIOPE]) REFERENCES [TIPO_ENSINO_SIOPE] ([ID])" & _
                                 " ON DELETE No Action ON UPDATE No Action", 512, glbDataBasePAODBC) Then Exit Function
        End If
        'REGRA_SIOPE
        If Not fugExisteTabela("REGRA_SIOPE", glbDataBasePAODBC) Then
            ' A REGRA_SIOPE row belongs to at most one PLANILHA_SIOPE row through a nullable
            ' ID_PLANILHA_SIOPE, so this block has to follow the PLANILHA_SIOPE block.
            If Not supExecutaSQL("CREATE TABLE [REGRA_SIOPE]                         " & _
                                 "(                                         " & _
                                 " [ID] int NOT NULL,                       " & _
                                 " [ID_PLANILHA_SIOPE] int NULL             " & _
                                 ")                                         " _
                                 , 512, glbDataBasePAODBC) Then Exit Function
            If Not supExecutaSQL("ALTER TABLE [REGRA_SIOPE]" & _
                                 " ADD CONSTRAINT [PK_REGRA_SIOPE]" & _
                                 " PRIMARY KEY CLUSTERED ([ID] ASC)", 512, glbDataBasePAODBC) Then Exit Function
            ' Can only succeed when PLANILHA_SIOPE already has PK_PLANILHA_SIOPE, which the
            ' previous block guarantees on a fresh database.
            If Not supExecutaSQL("ALTER TABLE [REGRA_SIOPE]" & _
                                 " ADD CONSTRAINT [FK_PLANILHA_SIOPE-REGRA_SIOPE]" & _
                                 " FOREIGN KEY ([ID_PLANILHA_SIOPE]) REFERENCES [PLANILHA_SIOPE] ([ID]) ON DELETE No Action ON UPDATE No Action", _
                                 512, glbDataBasePAODBC) Then Exit Function
        End If
        'REGRA_SUBFUNCAO_SIOPE
        If Not fugExisteTabela("REGRA_SUBFUNCAO_SIOPE", glbDataBasePAODBC) Then
            ' Holds the subfunction codes (CD_SUBFUNCAO) attached to a rule; a rule can own many
            ' such rows.
            If Not supExecutaSQL("CREATE TABLE [REGRA_SUBFUNCAO_SIOPE]               " & _
                                 "(                                         " & _
                                 " [ID] int NOT NULL,                       " & _
                                 " [ID_REGRA_SIOPE] int NULL,               " & _
                                 " [CD_SUBFUNCAO] int NULL                  " & _
                                 ")                                         " _
                                 , 512, glbDataBasePAODBC) Then Exit Function

            If Not supExecutaSQL("ALTER TABLE [REGRA_SUBFUNCAO_SIOPE]" & _
                                 " ADD CONSTRAINT [PK_REGRA_SUBFUNCAO_SIOPE]" & _
                                 " PRIMARY KEY CLUSTERED ([ID] ASC)", 512, glbDataBasePAODBC) Then Exit Function

            ' Ties each subfunction row to its REGRA_SIOPE parent, so REGRA_SIOPE and its primary
            ' key must already exist.
            If Not supExecutaSQL("ALTER TABLE [REGRA_SUBFUNCAO_SIOPE]" & _
                                 " ADD CONSTRAINT [FK_REGRA_SIOPE-REGRA_SUBFUNCAO_SIOPE]" & _
                                 " FOREIGN KEY ([ID_REGRA_SIOPE]) REFERENCES [REGRA_SIOPE] ([ID]) ON DELETE No Action ON UPDATE No Action", _
                                 512, glbDataBasePAODBC) Then Exit Function
        End If
        'PLANILHA_SIOPE_TIPO_ENSINO_SUBGRUPO_DESPESA
        If Not fugExisteTabela("PLANILHA_SIOPE_TIPO_ENSINO_SUBGRUPO_DESPESA", glbDataBasePAODBC) Then
            ' Association table between a PLANILHA_SIOPE row and a TIPO_ENSINO_SUBGRUPO_DESPESA
            ' row. Both sides are nullable integer ids.
            If Not supExecutaSQL("CREATE TABLE [PLANILHA_SIOPE_TIPO_ENSINO_SUBGRUPO_DESPESA]       " & _
                                 "(                                                       " & _
                                 " [ID] int NOT NULL,                                     " & _
                                 " [ID_PLANILHA_SIOPE] int NULL,                          " & _
                                 " [ID_TIPO_ENSINO_SUBGRUPO_DESPESA] int NULL             " & _
                                 ")                                                       " _
                                 , 512, glbDataBasePAODBC) Then Exit Function

            If Not supExecutaSQL("ALTER TABLE [PLANILHA_SIOPE_TIPO_ENSINO_SUBGRUPO_DESPESA]" & _
                                 " ADD CONSTRAINT [PK_PLANILHA_SIOPE_TIPO_ENSINO_SUBGRUPO_DESPESA]" & _
                                 " PRIMARY KEY CLUSTERED ([ID] ASC)", 512, glbDataBasePAODBC) Then Exit Function

            ' Foreign key back to PLANILHA_SIOPE, which is created and keyed earlier in this same
            ' function.
            If Not supExecutaSQL("ALTER TABLE [PLANILHA_SIOPE_TIPO_ENSINO_SUBGRUPO_DESPESA]" & _
                                 " ADD CONSTRAINT [FK_PLANILHA_SIOPE-PLANILHA_SIOPE_TIPO_ENSINO_SUBGRUPO_DESPESA]" & _
                                 "FOREIGN KEY ([ID_PLANILHA_SIOPE]) REFERENCES [PLANILHA_SIOPE] ([ID]) ON DELETE No Action ON UPDATE No Action", _
                                 512, glbDataBasePAODBC) Then Exit Function
            ' Points at TIPO_ENSINO_SUBGRUPO_DESPESA.ID_TIPO_ENSINO_SUBGRUPO. That table and its
            ' PK_TIPO_ENSINO_SUBGRUPO_DESPESA key are built by
            ' funCriarEstruturaDespesaRelacionamentoEducacaoPBI236385, so if that has not run,
            ' this statement fails and the function returns False.
            If Not supExecutaSQL("ALTER TABLE [PLANILHA_SIOPE_TIPO_ENSINO_SUBGRUPO_DESPESA]" & _
                                " ADD CONSTRAINT [FK_TIPO_ENSINO_SUBGRUPO_DESPESA-PLANILHA_SIOPE_TIPO_ENSINO_SUBGRUPO_DESPESA]" & _
                                "FOREIGN KEY ([ID_TIPO_ENSINO_SUBGRUPO_DESPESA]) REFERENCES [TIPO_ENSINO_SUBGRUPO_DESPESA] ([ID_TIPO_ENSINO_SUBGRUPO]) ON DELETE No Action ON UPDATE No Action", _
                                512, glbDataBasePAODBC) Then Exit Function
        End If

        ' Reached only when every block was either skipped because its table existed or ran all of
        ' its statements without failure.
        funCriarEstruturaParametrizacaoSIOPEPBI315258 = True
    End Function

    ''' <summary>
    ''' Builds the expense-to-education structure and then seeds it. The function never assigns
    ''' False explicitly, so it relies on the Boolean default being False whenever an Exit Function
    ''' is taken.
    ''' </summary>
    Public Function funCriarEstruturaDespesaRelacionamentoEducacaoPBI236385() As Boolean
        ' The foreign key from GRUPO_DESPESA is dropped first because a primary key that is still
        ' referenced by a foreign key cannot be dropped. The order of drops matters.
        If fugExisteConstraint("FK_GRUPO_DESPESA_DESPESA", glbDatabaseMvtoODBC) Then
            If Not supCreateRecordset("ALTER TABLE [GRUPO_DESPESA]                 " & _
                               " DROP CONSTRAINT [FK_GRUPO_DESPESA_DESPESA] ", 00,
                               glbDatabaseMvto, glbDatabaseMvtoODBC,
                               2 + 2, glbPlataforma) Then Exit Function
        End If
        ' Drops ChDespesa whenever it exists. Together with the next check, an existing key is
        ' always dropped and recreated on DESPESA.cdDespesa, so every call leaves it clustered on
        ' that column.
        If fugExisteConstraint("ChDespesa", glbDatabaseMvtoODBC) Then
            If Not supCreateRecordset("ALTER TABLE [DESPESA]                 " & _
                               " DROP CONSTRAINT [ChDespesa] ", 00,
                               glbDatabaseMvto, glbDatabaseMvtoODBC,
                               2 + 2, glbPlataforma) Then Exit Function
        End If
        ' After the drop above this check is always true, so the key is recreated on each call. It
        ' is also created when DESPESA never had ChDespesa. Example: ChDespesa present, FK absent
        ' → the FK drop is skipped, ChDespesa is dropped here and then re-added.
        If Not fugExisteConstraint("ChDespesa", glbDatabaseMvtoODBC) Then
            If Not supCreateRecordset("ALTER TABLE [DESPESA]                               " & _
                               " ADD CONSTRAINT [ChDespesa]                " & _
                               "  PRIMARY KEY CLUSTERED ([cdDespesa] ASC)  ", 00,
                               glbDatabaseMvto, glbDatabaseMvtoODBC,
                               2 + 2, glbPlataforma) Then Exit Function
        End If

        ' Same sequence as for DESPESA: first remove the foreign key that depends on
        ' ChDespesaSecundaria, then drop that key.
        If fugExisteConstraint("FK_GRUPO_DESPESA_SECUNDARIA_DESPESASECUNDARIA", glbDatabaseMvtoODBC) Then
            If Not supCreateRecordset("ALTER TABLE [GRUPO_DESPESA_SECUNDARIA]                 " & _
                               " DROP CONSTRAINT [FK_GRUPO_DESPESA_SECUNDARIA_DESPESASECUNDARIA] ", 00,
                               glbDatabaseMvto, glbDatabaseMvtoODBC,
                               2 + 2, glbPlataforma) Then Exit Function
        End If

        ' Dropping the secondary-expense key is only possible once the foreign key above is gone.
        If fugExisteConstraint("ChDespesaSecundaria", glbDatabaseMvtoODBC) Then
            If Not supCreateRecordset("ALTER TABLE [DespesaSecundaria]                           " & _
                               " DROP CONSTRAINT [ChDespesaSecundaria] ", 00,
                               glbDatabaseMvto, glbDatabaseMvtoODBC,
                               2 + 2, glbPlataforma) Then Exit Function
        End If

        ' Recreates the secondary-expense primary key as clustered on cdDespesaSecundaria. It
        ' follows the same always-rebuild pattern as ChDespesa.
        If Not fugExisteConstraint("ChDespesaSecundaria", glbDatabaseMvtoODBC) Then
            If Not supCreateRecordset("ALTER TABLE [DespesaSecundaria]                                         " & _
                               " ADD CONSTRAINT [ChDespesaSecundaria]                " & _
                               "  PRIMARY KEY CLUSTERED ([cdDespesaSecundaria] ASC)  ", 00,
                               glbDatabaseMvto, glbDatabaseMvtoODBC,
                               2 + 2, glbPlataforma) Then Exit Function
        End If
        ' The whole PA-side education block is skipped once TIPO_ENSINO_SUBGRUPO_DESPESA_VIGENCIA
        ' exists. funInicializarDespesaRelacionamentoEducacaoPBI236385 uses the same test to skip
        ' seeding.
        If Not fugExisteTabela("TIPO_ENSINO_SUBGRUPO_DESPESA_VIGENCIA", glbDataBasePAODBC) Then
            ' Tables are created without keys first. The primary keys, the unique key and the
            ' foreign keys come afterwards, each with its own existence check, so a run that was
            ' interrupted part way is completed on the next call.
            If Not fugExisteTabela("SUBGRUPO_DESPESA_EDUCACAO", glbDataBasePAODBC) Then
                If Not supCreateRecordset("CREATE TABLE [SUBGRUPO_DESPESA_EDUCACAO]    " & _
                                   "(                                  " & _
                                   "  [ID_SUBGRUPO] int NOT NULL,      " & _
                                   "  [DS_SUBGRUPO] varchar(70) NULL,  " & _
                                   "  [ORDEM_SUBGRUPO] int NOT NULL,   " & _
                                   "  [ID_GRUPO] int NOT NULL,         " & _
                                   "  [TMP_idNivel] int NOT NULL       " & _
                                   ")                                  ", 00, _
                                   glbDataBasePA, glbDataBasePAODBC, 2 + 2, glbPlataforma) Then Exit Function
            End If
            ' Lookup of education types. funInsereTipoEnsino below fills it with ids 1 to 6.
            If Not fugExisteTabela("TIPO_ENSINO", glbDataBasePAODBC) Then
                If Not supCreateRecordset("CREATE TABLE [TIPO_ENSINO]                        " & _
                               "(                                        " & _
                               "  [ID_TIPO_ENSINO] int NOT NULL,         " & _
                               "  [DS_TIPO_ENSINO] varchar(50) NOT NULL, " & _
                               "  [ORDEM_TIPO_ENSINO] int NULL,          " & _
                               "  [TMP_idTipoEnsino] int NULL            " & _
                               ")                                        ", 00,
                               glbDataBasePA, glbDataBasePAODBC,
                               2 + 2, glbPlataforma) Then Exit Function
            End If
            ' Join table between education types and expense subgroups. Only ID_TIPO_ENSINO is
            ' nullable here.
            If Not fugExisteTabela("TIPO_ENSINO_SUBGRUPO_DESPESA", glbDataBasePAODBC) Then
                'TIPO_ENSINO_SUBGRUPO_DESPESA
                If Not supCreateRecordset("CREATE TABLE [TIPO_ENSINO_SUBGRUPO_DESPESA]        " & _
                               "(                                         " & _
                               "  [ID_TIPO_ENSINO_SUBGRUPO] int NOT NULL, " & _
                               "  [ID_SUBGRUPO] int NOT NULL,             " & _
                               "  [ID_TIPO_ENSINO] int NULL               " & _
                               ")                                         ", 00, _
                               glbDataBasePA, glbDataBasePAODBC, 2 + 2, glbPlataforma) Then Exit Function
            End If

            ' Top level of the education expense hierarchy. Subgroups point at it through
            ' ID_GRUPO.
            If Not fugExisteTabela("GRUPO_DESPESA_EDUCACAO", glbDataBasePAODBC) Then
                'GRUPO_DESPESA_EDUCACAO
                If Not supCreateRecordset("CREATE TABLE [GRUPO_DESPESA_EDUCACAO]       " & _
                               "(                                  " & _
                               "  [ID_GRUPO] int NOT NULL,         " & _
                               "  [DS_GRUPO] varchar(70) NOT NULL, " & _
                               "  [ORDEM_GRUPO] int NOT NULL,      " & _
                               "  [TMP_idTipo] int NOT NULL        " & _
                                ")                                  ", 00, _
                               glbDataBasePA, glbDataBasePAODBC, 2 + 2, glbPlataforma) Then Exit Function
            End If
            ' Primary keys are added before any foreign key in this block, because every
            ' referenced column must be a key first.
            If Not fugExisteConstraint("PK_GRUPO_DESPESA_EDUCACAO", glbDataBasePAODBC) Then
                If Not supCreateRecordset("ALTER TABLE [GRUPO_DESPESA_EDUCACAO]                 " & _
                                   " ADD CONSTRAINT [PK_GRUPO_DESPESA_EDUCACAO] " & _
                                   "  PRIMARY KEY CLUSTERED ([ID_GRUPO] ASC)    ", 00, _
                                   glbDataBasePA, glbDataBasePAODBC, 2 + 2, glbPlataforma) Then Exit Function
            End If
            ' Needed by the foreign key from TIPO_ENSINO_SUBGRUPO_DESPESA.ID_SUBGRUPO created
            ' further down.
            If Not fugExisteConstraint("PK_SUBGRUPO_DESPESA_EDUCACAO", glbDataBasePAODBC) Then
                If Not supCreateRecordset("ALTER TABLE [SUBGRUPO_DESPESA_EDUCACAO]                 " & _
                                   " ADD CONSTRAINT [PK_SUBGRUPO_DESPESA_EDUCACAO] " & _
                                   "  PRIMARY KEY CLUSTERED ([ID_SUBGRUPO] ASC)    ", 00, _
                                   glbDataBasePA, glbDataBasePAODBC, 2 + 2, glbPlataforma) Then Exit Function
            End If
            ' Needed by FK_TIPO_ENSINO_SUBGRUPO_DESPESA_TIPO_ENSINO below.
            If Not fugExisteConstraint("PK_TIPO_ENSINO", glbDataBasePAODBC) Then
                If Not supCreateRecordset("ALTER TABLE [TIPO_ENSINO]                              " & _
                               " ADD CONSTRAINT [PK_TIPO_ENSINO]              " & _
                               "  PRIMARY KEY CLUSTERED ([ID_TIPO_ENSINO] ASC)", 00, _
                               glbDataBasePA, glbDataBasePAODBC,
                               2 + 2, glbPlataforma) Then Exit Function
            End If
            ' This key is also the target of the foreign key that the SIOPE routine adds from
            ' PLANILHA_SIOPE_TIPO_ENSINO_SUBGRUPO_DESPESA.
            If Not fugExisteConstraint("PK_TIPO_ENSINO_SUBGRUPO_DESPESA", glbDataBasePAODBC) Then
                If Not supCreateRecordset("ALTER TABLE [TIPO_ENSINO_SUBGRUPO_DESPESA]                       " & _
                               " ADD CONSTRAINT [PK_TIPO_ENSINO_SUBGRUPO_DESPESA]       " & _
                               "  PRIMARY KEY CLUSTERED ([ID_TIPO_ENSINO_SUBGRUPO] ASC) ", 00, _
                               glbDataBasePA, glbDataBasePAODBC, 2 + 2, glbPlataforma) Then Exit Function
            End If

            ' Allows each (ID_TIPO_ENSINO, ID_SUBGRUPO) pair only once. Example: a second row with
            ' type 1 and subgroup 7 is rejected even though its ID_TIPO_ENSINO_SUBGRUPO differs.
            If Not fugExisteConstraint("UN_TIPO_ENSINO_SUBGRUPO_DESPESA", glbDataBasePAODBC) Then
                If Not supCreateRecordset("ALTER TABLE [TIPO_ENSINO_SUBGRUPO_DESPESA]                                                                              " & _
                                      " ADD CONSTRAINT [UN_TIPO_ENSINO_SUBGRUPO_DESPESA] UNIQUE NONCLUSTERED ([ID_TIPO_ENSINO] ASC,[ID_SUBGRUPO] ASC) ", 00, _
                                      glbDataBasePA, glbDataBasePAODBC, 2 + 2, glbPlataforma) Then Exit Function
            End If

            ' Subgroup → group link. It can only be added once both PK_GRUPO_DESPESA_EDUCACAO and
            ' the subgroup table exist.
            If Not fugExisteConstraint("FK_SUBGRUPO_DESPESA_EDUCACAO_GRUPO_DESPESA_EDUCACAO", glbDataBasePAODBC) Then
                If Not supCreateRecordset("ALTER TABLE [SUBGRUPO_DESPESA_EDUCACAO]" &
                                   " ADD CONSTRAINT [FK_SUBGRUPO_DESPESA_EDUCACAO_GRUPO_DESPESA_EDUCACAO]                 " & _
                                   "  FOREIGN KEY ([ID_GRUPO]) REFERENCES [GRUPO_DESPESA_EDUCACAO] ([ID_GRUPO])" & _
                                   " ON DELETE No Action ON UPDATE No Action ", 00, _
                                   glbDataBasePA, glbDataBasePAODBC, 2 + 2, glbPlataforma) Then Exit Function
            End If
            ' Join table → subgroup link, which relies on PK_SUBGRUPO_DESPESA_EDUCACAO added
            ' above.
            If Not fugExisteConstraint("FK_TIPO_ENSINO_SUBGRUPO_DESPESA_SUBGRUPO_DESPESA_EDUCACAO", glbDataBasePAODBC) Then
                If Not supCreateRecordset("ALTER TABLE [TIPO_ENSINO_SUBGRUPO_DESPESA]" &
                                   " ADD CONSTRAINT [FK_TIPO_ENSINO_SUBGRUPO_DESPESA_SUBGRUPO_DESPESA_EDUCACAO]                 " & _
                                   "  FOREIGN KEY ([ID_SUBGRUPO]) REFERENCES [SUBGRUPO_DESPESA_EDUCACAO] ([ID_SUBGRUPO])" &
                                   " ON DELETE No Action ON UPDATE No Action ", 00, _
                                   glbDataBasePA, glbDataBasePAODBC, 2 + 2, glbPlataforma) Then Exit Function
            End If
            ' Join table → education type link, which relies on PK_TIPO_ENSINO added above.
            If Not fugExisteConstraint("FK_TIPO_ENSINO_SUBGRUPO_DESPESA_TIPO_ENSINO", glbDataBasePAODBC) Then
                If Not supCreateRecordset("ALTER TABLE [TIPO_ENSINO_SUBGRUPO_DESPESA]" & _
                                   " ADD CONSTRAINT [FK_TIPO_ENSINO_SUBGRUPO_DESPESA_TIPO_ENSINO]                       " & _
                                   "  FOREIGN KEY ([ID_TIPO_ENSINO]) REFERENCES [TIPO_ENSINO] ([ID_TIPO_ENSINO])" & _
                                   " ON DELETE No Action ON UPDATE No Action ", 00, _
                                   glbDataBasePA, glbDataBasePAODBC, 2 + 2, glbPlataforma) Then Exit Function
            End If
        End If


        ' The link tables live in the movement database and sit outside the VIGENCIA guard, so
        ' they are created whenever they are missing, whatever the state of the PA side.
        If Not fugExisteTabela("GRUPO_DESPESA_SECUNDARIA", glbDatabaseMvtoODBC) Then
            If Not supCreateRecordset("CREATE TABLE [GRUPO_DESPESA_SECUNDARIA]                       " & _
                               "(                                         " & _
                               "  [CD_DESPESA_SECUNDARIA] int NOT NULL,        " & _
                               "  [ID_TIPO_ENSINO_SUBGRUPO] int NOT NULL, " & _
                               ")                                         ", 00, _
                               glbDatabaseCP, glbDatabaseMvtoODBC, 2 + 2, glbPlataforma) Then Exit Function
        End If


        ' Each row maps an expense code (CD_DESPESA) to one education type/subgroup pair
        ' (ID_TIPO_ENSINO_SUBGRUPO).
        If Not fugExisteTabela("GRUPO_DESPESA", glbDatabaseMvtoODBC) Then
            If Not supCreateRecordset("CREATE TABLE [GRUPO_DESPESA]                       " & _
                               "(                                         " & _
                               "  [CD_DESPESA] int NOT NULL,        " & _
                               "  [ID_TIPO_ENSINO_SUBGRUPO] int NOT NULL, " & _
                               ")                                         ", 00, _
                               glbDatabaseCP, glbDatabaseMvtoODBC, 2 + 2, glbPlataforma) Then Exit Function
        End If

        ' With CD_DESPESA as the primary key, an expense can be mapped to at most one education
        ' type/subgroup pair.
        If Not fugExisteConstraint("PK_GRUPO_DESPESA", glbDatabaseMvtoODBC) Then
            If Not supCreateRecordset("ALTER TABLE [GRUPO_DESPESA]                         " & _
                                   " ADD CONSTRAINT [PK_GRUPO_DESPESA]         " & _
                                   "  PRIMARY KEY CLUSTERED ([CD_DESPESA] ASC) ", 00, _
                                   glbDatabaseCP, glbDatabaseMvtoODBC, 2 + 2, glbPlataforma) Then Exit Function

        End If
        ' Same rule for secondary expenses: each CD_DESPESA_SECUNDARIA can appear only once.
        If Not fugExisteConstraint("PK_GRUPO_DESPESA_SECUNDARIA", glbDatabaseMvtoODBC) Then
            If Not supCreateRecordset("ALTER TABLE [GRUPO_DESPESA_SECUNDARIA]                         " & _
                                   " ADD CONSTRAINT [PK_GRUPO_DESPESA_SECUNDARIA]         " & _
                                   "  PRIMARY KEY CLUSTERED ([CD_DESPESA_SECUNDARIA] ASC) ", 00, _
                                   glbDatabaseCP, glbDatabaseMvtoODBC, 2 + 2, glbPlataforma) Then Exit Function

        End If

        ' References DESPESA.cdDespesa, which works because ChDespesa was rebuilt on that column
        ' at the start of this function.
        If Not fugExisteConstraint("FK_GRUPO_DESPESA_DESPESA", glbDatabaseMvtoODBC) Then
            If Not supCreateRecordset("ALTER TABLE [GRUPO_DESPESA] ADD CONSTRAINT [FK_GRUPO_DESPESA_DESPESA] " & _
                               " FOREIGN KEY ([CD_DESPESA]) REFERENCES [dbo].[DESPESA] ([cdDespesa])" & _
                               " ON DELETE No Action ON UPDATE No Action", 00, _
                               glbDataBasePA, glbDatabaseMvtoODBC, 2 + 2, glbPlataforma) Then Exit Function
        End If

        If Not fugExisteConstraint("FK_GRUPO_DESPESA_SECUNDARIA", glbDatabaseMvtoODBC) Then
            If Not supCreateRecordset("ALTER TABLE [GRUPO_DESPESA_SECUNDARIA] ADD CONSTRAINT [FK_GRUPO_DESPESA_SECUNDARIA_DESPESASECUNDARIA] " & _
                               " FOREIGN KEY ([CD_DESPESA_SECUNDARIA]) REFERENCES [dbo].[DESPESASECUNDARIA] ([cdDespesaSecundaria])" & _
                               " ON DELETE No Action ON UPDATE No Action", 00, _
                               glbDataBasePA, glbDatabaseMvtoODBC, 2 + 2, glbPlataforma) Then Exit Function
        End If


        ' Seeding runs only after the whole structure is in place. A failed seed makes this
        ' function return False even though the schema changes above stay applied.
        If Not funInicializarDespesaRelacionamentoEducacaoPBI236385() Then Exit Function

        ' Success is reported only when the structure statements and the initialization chain have
        ' all completed.
        funCriarEstruturaDespesaRelacionamentoEducacaoPBI236385 = True
    End Function

    ''' <summary>
    ''' Runs the insert routines in sequence. It returns True immediately when the VIGENCIA table
    ''' exists, matching the guard that skips table creation, so no rows are written in that case.
    ''' </summary>
    Public Function funInicializarDespesaRelacionamentoEducacaoPBI236385() As Boolean
        If fugExisteTabela("TIPO_ENSINO_SUBGRUPO_DESPESA_VIGENCIA", glbDataBasePAODBC) Then
            Return True
        End If

        ' Each insert routine must return True before the next runs; the first failure exits with
        ' the default False. The order matters because the later tables have foreign keys into the
        ' earlier ones.
        If Not funInsereTipoEnsino() Then Exit Function

        If Not funInsereGrupoDespesaEducacao() Then Exit Function

        If Not funInsereSubgrupoDespesaEducacao() Then Exit Function

        If Not funInsereTipoEnsinoSubgrupoDespesa() Then Exit Function


        funInicializarDespesaRelacionamentoEducacaoPBI236385 = True
    End Function

    ''' <summary>
    ''' Writes six education-type rows through one reused clsContainerDB. Between calls only the
    ''' field values change; the key, the table and the service stay set.
    ''' </summary>
    Public Function funInsereTipoEnsino() As Boolean
        Dim dbenTipoEnsino As New clsContainerDB
        ' Binds the container to TIPO_ENSINO on the ComumPA connection. CamposChave then names
        ' ID_TIPO_ENSINO as the key used to identify each row.
        dbenTipoEnsino.Inicializar("TIPO_ENSINO", enuBancoFinanceira.ComumPA, tpParamODBC)
        dbenTipoEnsino.CamposChave = "ID_TIPO_ENSINO"
        ' In every row the ORDEM_TIPO_ENSINO and TMP_idTipoEnsino values equal ID_TIPO_ENSINO, so
        ' rows sort in id order. Example: id 4 gets order 4.
        dbenTipoEnsino("ID_TIPO_ENSINO").asInteger = 1
        dbenTipoEnsino("DS_TIPO_ENSINO").asString = "Ensino Fundamental"
        dbenTipoEnsino("ORDEM_TIPO_ENSINO").asInteger = 1
        dbenTipoEnsino("TMP_idTipoEnsino").asInteger = 1
        ' Set once; every later Executar in this function reuses enuUpdateInsert as its service.
        dbenTipoEnsino.Servico = enumContainerDBServico.enuUpdateInsert
        ' Writes row 1. Any failed write stops the function, leaving only the rows written so far
        ' and returning False.
        If Not dbenTipoEnsino.Executar Then Exit Function
        dbenTipoEnsino("ID_TIPO_ENSINO").asInteger = 2
        dbenTipoEnsino("DS_TIPO_ENSINO").asString = "Educação Infantil em Creches"
        dbenTipoEnsino("ORDEM_TIPO_ENSINO").asInteger = 2
        dbenTipoEnsino("TMP_idTipoEnsino").asInteger = 2

        ' Writes row 2, reusing the same container with new field values.
        If Not dbenTipoEnsino.Executar Then Exit Function
        dbenTipoEnsino("ID_TIPO_ENSINO").asInteger = 3
        dbenTipoEnsino("DS_TIPO_ENSINO").asString = "Educação Infantil em Pré-escolas"
        dbenTipoEnsino("ORDEM_TIPO_ENSINO").asInteger = 3
        dbenTipoEnsino("TMP_idTipoEnsino").asInteger = 3

        ' Writes row 3.
        If Not dbenTipoEnsino.Executar Then Exit Function
        dbenTipoEnsino("ID_TIPO_ENSINO").asInteger = 4
        dbenTipoEnsino("DS_TIPO_ENSINO").asString = "Ensino Médio"
        dbenTipoEnsino("ORDEM_TIPO_ENSINO").asInteger = 4
        dbenTipoEnsino("TMP_idTipoEnsino").asInteger = 4

        ' Writes row 4.
        If Not dbenTipoEnsino.Executar Then Exit Function
        dbenTipoEnsino("ID_TIPO_ENSINO").asInteger = 5
        dbenTipoEnsino("DS_TIPO_ENSINO").asString = "Ensino Profissional"
        dbenTipoEnsino("ORDEM_TIPO_ENSINO").asInteger = 5
        dbenTipoEnsino("TMP_idTipoEnsino").asInteger = 5

        ' Writes row 5.
        If Not dbenTipoEnsino.Executar Then Exit Function
        dbenTipoEnsino("ID_TIPO_ENSINO").asInteger = 6
        dbenTipoEnsino("DS_TIPO_ENSINO").asString = "Ensino Superior"
        dbenTipoEnsino("ORDEM_TIPO_ENSINO").asInteger = 6
        dbenTipoEnsino("TMP_idTipoEnsino").asInteger = 6

        ' Writes row 6, the last of the sequence.
        If Not dbenTipoEnsino.Executar Then Exit Function
        ' Drops the reference to the container once all six writes are done.
        dbenTipoEnsino = Nothing

        ' True only after all six Executar calls have succeeded.
        funInsereTipoEnsino = True
    End Function
End Module
