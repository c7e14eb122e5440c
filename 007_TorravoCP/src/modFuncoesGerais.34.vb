' Creates the NATUREZA family of tables in the database reached through glbDataBasePAODBC when
' they are absent, then adds their primary keys and foreign keys, and separately seeds fixed
' reference rows through clsContainerDB. funAtualizaEstruturaNatureza runs in three phases: all
' tables, then all primary keys, then all foreign keys. Each step is skipped when its table or
' constraint name already exists, so a rerun after a partial failure resumes where it stopped.
' funCargaDadosInicial writes the seed rows in dependency order (origin, type, type-origin,
' validity, level), so every ID a row refers to is written before that row.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Module modFuncoesGerais
    ''' <summary>
    ''' Returns True only when every table and constraint was already present or was created
    ''' successfully. Each Exit Function leaves the result at the Boolean default of False, and
    ''' nothing runs after the first failing step. Objects created earlier in the same call stay in
    ''' the database. The table phase must come before the key phases, because a constraint needs
    ''' its table to exist.
    ''' </summary>
    Function funAtualizaEstruturaNatureza() As Boolean
        ' The table is created without a key; the primary key is added in the second phase.
        ' ID_NATUREZA_NIVEL is nullable, so a NATUREZA row may exist without a level.
        If fugExisteTabela("NATUREZA", glbDataBasePAODBC) = False Then
            If supExecutaSQL("CREATE TABLE [NATUREZA](" & _
                             " [ID] int NOT NULL,                        " & _
                             " [CODIGO] varchar(50) NOT NULL,        " & _
                             " [ID_NATUREZA_NIVEL] int NULL              " & _
                             " )", 512, glbDataBasePAODBC) = True Then
            Else
                ' Leaving here returns False. The later tables, keys and links are not attempted
                ' until the next run.
                Exit Function
            End If
        End If

        ' Pairs a NATUREZA row with a row of PPANaturezaDespesa for the span between the two
        ' validity columns. Both foreign keys are added further down.
        If fugExisteTabela("NATUREZA_DESPESA_RELACIONAMENTO", glbDataBasePAODBC) = False Then
            If supExecutaSQL("CREATE TABLE [NATUREZA_DESPESA_RELACIONAMENTO]" & _
                             "(" & _
                             "  [ID] int NOT NULL,                                   " & _
                             "  [ID_NATUREZA] int NOT NULL,                          " & _
                             "  [ID_NATUREZA_DESPESA_TORRAVO] int NOT NULL,           " & _
                             "  [DATA_INICIO_VIGENCIA] datetime NOT NULL,            " & _
                             "  [DATA_FINAL_VIGENCIA] datetime NOT NULL              " & _
                             ")", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' Holds parent and child pairs of NATUREZA IDs. Both columns are later tied to
        ' NATUREZA.ID, so the hierarchy is stored as rows here and not as a column on NATUREZA.
        If fugExisteTabela("NATUREZA_HIERARQUIA", glbDataBasePAODBC) = False Then
            If supExecutaSQL("CREATE TABLE [NATUREZA_HIERARQUIA]" & _
                             "(" & _
                             "  [ID] int NOT NULL,                       " & _
                             "  [ID_NATUREZA_PAI] int NOT NULL,          " & _
                             "  [ID_NATUREZA_FILHO] int NOT NULL         " & _
                             ")", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' funInsereNaturezaNivel fills these columns. MASCARA_NIVEL is an int holding one level's
        ' pattern (9 or 99). MASCARA_ATE_NIVEL is a varchar(50) holding the joined pattern up to
        ' that level, such as 9.99.99.
        If fugExisteTabela("NATUREZA_NIVEL", glbDataBasePAODBC) = False Then
            If supExecutaSQL("CREATE TABLE [NATUREZA_NIVEL]" & _
                             "(" & _
                             "  [ID] int NOT NULL,                       " & _
                             "  [DESCRICAO] varchar(250) NOT NULL,       " & _
                             "  [ID_NATUREZA_VIGENCIA] int NOT NULL,     " & _
                             "  [NUMERO_NIVEL] int NOT NULL,             " & _
                             "  [TAMANHO_MASCARA] int NOT NULL,          " & _
                             "  [MASCARA_NIVEL] int NOT NULL,            " & _
                             "  [MASCARA_ATE_NIVEL] varchar(50) NOT NULL " & _
                             ")", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' ATIVADA and TIPO are single characters. Neither column receives a value anywhere in this
        ' module.
        If fugExisteTabela("NATUREZA_OCORRENCIA", glbDataBasePAODBC) = False Then
            If supExecutaSQL("CREATE TABLE [NATUREZA_OCORRENCIA]" & _
                             "(" & _
                             " [ID] int NOT NULL,                               " & _
                             " [DESCRICAO] varchar(250) NOT NULL,               " & _
                             " [ATIVADA] char(1) NOT NULL,                      " & _
                             " [ID_NATUREZA] int NOT NULL,                      " & _
                             " [TIPO] char(1) NOT NULL                          " & _
                             " )", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' Lookup of origins. funCargaDadosInicialNaturezaOrigem seeds ID 1 here.
        If fugExisteTabela("NATUREZA_ORIGEM", glbDataBasePAODBC) = False Then
            If supExecutaSQL("CREATE TABLE [NATUREZA_ORIGEM]" & _
                             "(" & _
                             "  [ID] int NOT NULL,                      " & _
                             "  [DESCRICAO] varchar(250) NOT NULL       " & _
                             ")", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' Mirrors NATUREZA_DESPESA_RELACIONAMENTO, but its second key column is tied to
        ' PPANaturezaReceita.
        If fugExisteTabela("NATUREZA_RECEITA_RELACIONAMENTO", glbDataBasePAODBC) = False Then
            If supExecutaSQL("CREATE TABLE [NATUREZA_RECEITA_RELACIONAMENTO]" & _
                             "(" & _
                             "  [ID] int NOT NULL,                                   " & _
                             "  [ID_NATUREZA] int NOT NULL,                          " & _
                             "  [ID_NATUREZA_RECEITA_TORRAVO] int NOT NULL,           " & _
                             "  [DATA_INICIO_VIGENCIA] datetime NOT NULL,            " & _
                             "  [DATA_FINAL_VIGENCIA] datetime NOT NULL              " & _
                             ")", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' Lookup of types. funCargaDadosInicialNaturezaTipo seeds IDs 1 and 2 here.
        If fugExisteTabela("NATUREZA_TIPO", glbDataBasePAODBC) = False Then
            If supExecutaSQL("CREATE TABLE [NATUREZA_TIPO]" & _
                             "(" & _
                             "  [ID] int NOT NULL,                         " & _
                             "  [DESCRICAO] varchar(250) NOT NULL          " & _
                             ")", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' Pairs one type with one origin. NATUREZA_VIGENCIA refers to the pair through
        ' ID_NATUREZA_TIPO_ORIGEM.
        If fugExisteTabela("NATUREZA_TIPO_ORIGEM", glbDataBasePAODBC) = False Then
            If supExecutaSQL("CREATE TABLE [NATUREZA_TIPO_ORIGEM]" & _
                             "(" & _
                             "  [ID] int NOT NULL,                                " & _
                             "  [ID_NATUREZA_TIPO] int NOT NULL,                  " & _
                             "  [ID_NATUREZA_ORIGEM] int NOT NULL                 " & _
                             ")", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' ID_NATUREZA_TIPO_ORIGEM is nullable, so a validity row need not name a type-origin pair.
        ' The seeded rows do name one.
        If fugExisteTabela("NATUREZA_VIGENCIA", glbDataBasePAODBC) = False Then
            If supExecutaSQL("CREATE TABLE [NATUREZA_VIGENCIA]" & _
                             "(" & _
                             "  [ID] int NOT NULL,                                  " & _
                             "  [DESCRICAO] varchar(250) NOT NULL,                  " & _
                             "  [DATA_INICIO_VIGENCIA] datetime NOT NULL,           " & _
                             "  [DATA_FINAL_VIGENCIA] datetime NOT NULL,            " & _
                             "  [ID_NATUREZA_TIPO_ORIGEM] int NULL                  " & _
                             ")", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' Both link columns are nullable, so a row may name only a spreadsheet or only a NATUREZA.
        If fugExisteTabela("PLANILHA_SIOPE_NATUREZA", glbDataBasePAODBC) = False Then
            If supExecutaSQL("CREATE TABLE [PLANILHA_SIOPE_NATUREZA]" & _
                             "(" & _
                             " [ID] int NOT NULL,              " & _
                             " [ID_PLANILHA_SIOPE] int NULL,   " & _
                             " [ID_NATUREZA] int NULL          " & _
                             " )", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' Second phase: primary keys. They are checked by constraint name and not by table, so a
        ' table left from an earlier run without its key still gets one. If a name here no longer
        ' matches the existing key, the ALTER adds a second primary key to a table that already
        ' has one, the statement fails and the function returns False.
        If fugExisteConstraint("PK_NATUREZA", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [NATUREZA]" & _
                             " ADD CONSTRAINT [PK_NATUREZA]" & _
                             " PRIMARY KEY CLUSTERED ([ID] ASC)", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' The constraint name does not repeat the full table name. fugExisteConstraint looks for
        ' exactly this string, so any rename must change the check and the statement together.
        If fugExisteConstraint("PK_NATUREZA_DESPESA", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [NATUREZA_DESPESA_RELACIONAMENTO]" & _
                             "  ADD CONSTRAINT [PK_NATUREZA_DESPESA]" & _
                             "  PRIMARY KEY CLUSTERED ([ID] ASC)", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        If fugExisteConstraint("PK_NATUREZA_HIERARQUIA", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [NATUREZA_HIERARQUIA] " & _
                             "  ADD CONSTRAINT [PK_NATUREZA_HIERARQUIA]" & _
                             "  PRIMARY KEY CLUSTERED ([ID] ASC)", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        If fugExisteConstraint("PK_NATUREZA_NIVEL", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [NATUREZA_NIVEL] " & _
                             "  ADD CONSTRAINT [PK_NATUREZA_NIVEL]" & _
                             "  PRIMARY KEY CLUSTERED ([ID] ASC)", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' After this key exists, later NATUREZA_OCORRENCIA rows cannot share an ID.
        If fugExisteConstraint("PK_NATUREZA_OCORRENCIA", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [NATUREZA_OCORRENCIA] " & _
                             "  ADD CONSTRAINT [PK_NATUREZA_OCORRENCIA]" & _
                             "  PRIMARY KEY CLUSTERED ([ID] ASC)", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        If fugExisteConstraint("PK_NATUREZA_ORIGEM", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [NATUREZA_ORIGEM] " & _
                             "  ADD CONSTRAINT [PK_NATUREZA_ORIGEM]" & _
                             "  PRIMARY KEY CLUSTERED ([ID] ASC)", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        If fugExisteConstraint("PK_NATUREZA_RECEITA", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [NATUREZA_RECEITA_RELACIONAMENTO]" & _
                             "  ADD CONSTRAINT [PK_NATUREZA_RECEITA]" & _
                             "  PRIMARY KEY CLUSTERED ([ID] ASC)", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        If fugExisteConstraint("PK_NATUREZA_TIPO", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [NATUREZA_TIPO] " & _
                             "  ADD CONSTRAINT [PK_NATUREZA_TIPO]" & _
                             "  PRIMARY KEY CLUSTERED ([ID] ASC)", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        If fugExisteConstraint("PK_NATUREZA_TIPO_ORIGEM", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [NATUREZA_TIPO_ORIGEM] " & _
                             "  ADD CONSTRAINT [PK_NATUREZA_TIPO_ORIGEM]" & _
                             "  PRIMARY KEY CLUSTERED ([ID] ASC)", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' NATUREZA_NIVEL and the seeded levels refer to this table's ID through the foreign key
        ' added below.
        If fugExisteConstraint("PK_NATUREZA_VIGENCIA", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [NATUREZA_VIGENCIA] " & _
                             "  ADD CONSTRAINT [PK_NATUREZA_VIGENCIA]" & _
                             "  PRIMARY KEY CLUSTERED ([ID] ASC)", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' This is the last primary key. Every table created above now has a clustered key on ID
        ' before any foreign key refers to it.
        If fugExisteConstraint("PK_PLANILHA_SIOPE_NATUREZA", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [PLANILHA_SIOPE_NATUREZA]" & _
                             " ADD CONSTRAINT [PK_PLANILHA_SIOPE_NATUREZA]" & _
                             " PRIMARY KEY CLUSTERED ([ID] ASC)", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' Third phase: foreign keys. They run after all primary keys because each one references
        ' an ID column that must already be a key. The hyphenated names are legal only because
        ' they are bracketed. NO ACTION means a referenced row cannot be deleted, or have its key
        ' changed, while it is still referenced.
        If fugExisteConstraint("FK_NATUREZA_NIVEL-NATUREZA", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [NATUREZA] ADD CONSTRAINT [FK_NATUREZA_NIVEL-NATUREZA]" & _
                             " FOREIGN KEY ([ID_NATUREZA_NIVEL]) REFERENCES [NATUREZA_NIVEL] ([ID]) ON DELETE No Action ON UPDATE No Action", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' Ties each despesa link row to an existing NATUREZA.
        If fugExisteConstraint("FK_NATUREZA-NATUREZA_DESPESA_RELACIONAMENTO", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [NATUREZA_DESPESA_RELACIONAMENTO] ADD CONSTRAINT [FK_NATUREZA-NATUREZA_DESPESA_RELACIONAMENTO]" & _
                             " FOREIGN KEY ([ID_NATUREZA]) REFERENCES [NATUREZA] ([ID]) ON DELETE No Action ON UPDATE No Action", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' Refers to [dbo].[PPANaturezaDespesa], which this module never creates. The step fails
        ' and the function returns False when that table or its idNaturezaDespesa key is absent.
        If fugExisteConstraint("FK_PPANATUREZADESPESA-NATUREZA_DESPESA_RELACIONAMENTO", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [NATUREZA_DESPESA_RELACIONAMENTO] ADD CONSTRAINT [FK_PPANATUREZADESPESA-NATUREZA_DESPESA_RELACIONAMENTO]" & _
                             " FOREIGN KEY ([ID_NATUREZA_DESPESA_TORRAVO]) REFERENCES [dbo].[PPANaturezaDespesa] ([idNaturezaDespesa]) ON DELETE No Action ON UPDATE No Action", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' The child and parent columns each get their own constraint to NATUREZA.ID, so both ends
        ' of a hierarchy pair must name real NATUREZA rows.
        If fugExisteConstraint("FK_NATUREZA_FILHO-NATUREZA_HIERARQUIA", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [NATUREZA_HIERARQUIA] ADD CONSTRAINT [FK_NATUREZA_FILHO-NATUREZA_HIERARQUIA]" & _
                             " FOREIGN KEY ([ID_NATUREZA_FILHO]) REFERENCES [NATUREZA] ([ID]) ON DELETE No Action ON UPDATE No Action", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' With NO ACTION on both ends, a NATUREZA row cannot be deleted while it appears as a
        ' parent or as a child.
        If fugExisteConstraint("FK_NATUREZA_PAI-NATUREZA_HIERARQUIA", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [NATUREZA_HIERARQUIA] ADD CONSTRAINT [FK_NATUREZA_PAI-NATUREZA_HIERARQUIA]" & _
                             " FOREIGN KEY ([ID_NATUREZA_PAI]) REFERENCES [NATUREZA] ([ID]) ON DELETE No Action ON UPDATE No Action", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' Ties levels to validity periods. This is why funCargaDadosInicialNaturezaVigencia must
        ' succeed before funCargaDadosInicialNaturezaNivel runs.
        If fugExisteConstraint("FK_NATUREZA_VIGENCIA-NATUREZA_NIVEL", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [NATUREZA_NIVEL] ADD CONSTRAINT [FK_NATUREZA_VIGENCIA-NATUREZA_NIVEL]" & _
                             " FOREIGN KEY ([ID_NATUREZA_VIGENCIA]) REFERENCES [NATUREZA_VIGENCIA] ([ID]) ON DELETE No Action ON UPDATE No Action", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' Each occurrence must belong to an existing NATUREZA.
        If fugExisteConstraint("FK_NATUREZA-NATUREZA_OCORRENCIA", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [NATUREZA_OCORRENCIA] ADD CONSTRAINT [FK_NATUREZA-NATUREZA_OCORRENCIA]" & _
                             " FOREIGN KEY ([ID_NATUREZA]) REFERENCES [NATUREZA] ([ID]) ON DELETE No Action ON UPDATE No Action", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        If fugExisteConstraint("FK_NATUREZA-NATUREZA_RECEITA_RELACIONAMENTO", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [NATUREZA_RECEITA_RELACIONAMENTO] ADD CONSTRAINT [FK_NATUREZA-NATUREZA_RECEITA_RELACIONAMENTO]" & _
                             " FOREIGN KEY ([ID_NATUREZA]) REFERENCES [NATUREZA] ([ID]) ON DELETE No Action ON UPDATE No Action", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' Like the despesa link, this depends on [dbo].[PPANaturezaReceita] with key
        ' idNaturezaReceita, which is not created here.
        If fugExisteConstraint("FK_PPANATUREZARECEITA-NATUREZA_RECEITA_RELACIONAMENTO", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [NATUREZA_RECEITA_RELACIONAMENTO] ADD CONSTRAINT [FK_PPANATUREZARECEITA-NATUREZA_RECEITA_RELACIONAMENTO]" & _
                             " FOREIGN KEY ([ID_NATUREZA_RECEITA_TORRAVO]) REFERENCES [dbo].[PPANaturezaReceita] ([idNaturezaReceita]) ON DELETE No Action ON UPDATE No Action", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' Together with the next constraint, this makes both halves of a type-origin pair real
        ' rows. The seed order therefore writes origin and type before the pairs.
        If fugExisteConstraint("FK_NATUREZA_ORIGEM-NATUREZA_TIPO_ORIGEM", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [NATUREZA_TIPO_ORIGEM] ADD CONSTRAINT [FK_NATUREZA_ORIGEM-NATUREZA_TIPO_ORIGEM]" & _
                             " FOREIGN KEY ([ID_NATUREZA_ORIGEM]) REFERENCES [NATUREZA_ORIGEM] ([ID]) ON DELETE No Action ON UPDATE No Action", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        If fugExisteConstraint("FK_NATUREZA_TIPO-NATUREZA_TIPO_ORIGEM", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [NATUREZA_TIPO_ORIGEM] ADD CONSTRAINT [FK_NATUREZA_TIPO-NATUREZA_TIPO_ORIGEM]" & _
                             " FOREIGN KEY ([ID_NATUREZA_TIPO]) REFERENCES [NATUREZA_TIPO] ([ID]) ON DELETE No Action ON UPDATE No Action", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' Ties validity rows to type-origin pairs. Rows with a null ID_NATUREZA_TIPO_ORIGEM are
        ' not checked.
        If fugExisteConstraint("FK_NATUREZA_TIPO_ORIGEM-NATUREZA_VIGENCIA", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [NATUREZA_VIGENCIA] ADD CONSTRAINT [FK_NATUREZA_TIPO_ORIGEM-NATUREZA_VIGENCIA]" & _
                             " FOREIGN KEY ([ID_NATUREZA_TIPO_ORIGEM]) REFERENCES [NATUREZA_TIPO_ORIGEM] ([ID]) ON DELETE No Action ON UPDATE No Action", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        If fugExisteConstraint("FK_NATUREZA-PLANILHA_SIOPE_NATUREZA", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [PLANILHA_SIOPE_NATUREZA] ADD CONSTRAINT [FK_NATUREZA-PLANILHA_SIOPE_NATUREZA]" & _
                             " FOREIGN KEY ([ID_NATUREZA]) REFERENCES [NATUREZA] ([ID]) ON DELETE No Action ON UPDATE No Action", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' Refers to PLANILHA_SIOPE, another table this module does not create. It must exist with
        ' a key on ID for this step to succeed.
        If fugExisteConstraint("FK_PLANILHA_SIOPE-PLANILHA_SIOPE_NATUREZA", glbDataBasePAODBC) = False Then
            If supExecutaSQL("ALTER TABLE [PLANILHA_SIOPE_NATUREZA] ADD CONSTRAINT [FK_PLANILHA_SIOPE-PLANILHA_SIOPE_NATUREZA]" & _
                             " FOREIGN KEY ([ID_PLANILHA_SIOPE]) REFERENCES [PLANILHA_SIOPE] ([ID]) ON DELETE No Action ON UPDATE No Action", 512, glbDataBasePAODBC) = True Then
            Else
                Exit Function
            End If
        End If

        ' Reached only when every earlier step either found its object or created it.
        funAtualizaEstruturaNatureza = True
    End Function

    ''' <summary>
    ''' The nested Ifs stop at the first loader that returns False and leave the result False. Rows
    ''' written by earlier loaders remain. The order follows the foreign keys: type-origin refers to
    ''' origin and type, validity refers to type-origin, and level refers to validity. Reordering
    ''' would make inserts fail on an empty database. All loaders use fixed IDs with ID as the key
    ''' field, so repeated runs address the same rows.
    ''' </summary>
    Function funCargaDadosInicial() As Boolean
        If funCargaDadosInicialNaturezaOrigem() = True Then
            If funCargaDadosInicialNaturezaTipo() = True Then
                If funCargaDadosInicialNaturezaTipoOrigem() = True Then
                    If funCargaDadosInicialNaturezaVigencia() = True Then
                        ' Testing the Boolean directly behaves the same as the = True comparisons
                        ' above.
                        If funCargaDadosInicialNaturezaNivel() Then
                            funCargaDadosInicial = True
                        End If
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds two parallel sets of six levels. IDs 1 to 6 belong to validity 1, and IDs 7 to 12
    ''' belong to validity 2. Each set is numbered from level 1, because funInsereNaturezaNivel
    ''' counts levels within its range and not from the ID. The second set is not written if the
    ''' first fails.
    ''' </summary>
    Function funCargaDadosInicialNaturezaNivel() As Boolean
        If funInsereNaturezaNivel(1, 6, 1) Then
            If funInsereNaturezaNivel(7, 12, 2) Then
                funCargaDadosInicialNaturezaNivel = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Writes one NATUREZA_NIVEL row for each ID from parIDInicio through parIDFim inclusive. The
    ''' level number starts at 1 and rises with each successful write. Level 1 has a one-character
    ''' mask 9 and every later level has 99. MASCARA_ATE_NIVEL accumulates the masks joined by dots.
    ''' For the range 1 to 6, ID 1 gets 9, ID 2 gets 9.99, and ID 6 gets 9.99.99.99.99.99, which is
    ''' 16 characters and fits the varchar(50) column. When parIDInicio is greater than parIDFim,
    ''' the loop does not run and True is returned with nothing written.
    ''' </summary>
    Function funInsereNaturezaNivel(parIDInicio As Short, parIDFim As Short, paridNaturezaVigencia As Short) As Boolean
        Dim vlngNumeroNivel As Short
        Dim vlngMascaraAteNivel As String

        Dim vlngx As Short
        Dim objContainerDB As New clsContainerDB

        ' Both accumulators start fresh on each call, so the second range in
        ' funCargaDadosInicialNaturezaNivel again begins at level 1 with an empty mask.
        vlngNumeroNivel = 1
        vlngMascaraAteNivel = ""
        ' A single container is reused for every row. Every field is reassigned on each pass, so
        ' no value from the previous row is carried into the next.
        Call objContainerDB.Inicializar("NATUREZA_NIVEL", enuBancoFinanceira.fin_Planejamento, TipoParametro.tpPadrao)
        objContainerDB.CamposChave = "ID"
        objContainerDB.Servico = enumContainerDBServico.enuUpdateInsert

        For vlngx = parIDInicio To parIDFim

            ' Only the first level of a range is one digit wide; all deeper levels are two digits
            ' wide.
            If vlngNumeroNivel = 1 Then
                objContainerDB("TAMANHO_MASCARA").AsInteger = 1
                objContainerDB("MASCARA_NIVEL").AsInteger = 9
            Else
                objContainerDB("TAMANHO_MASCARA").AsInteger = 2
                objContainerDB("MASCARA_NIVEL").AsInteger = 99
            End If

            ' The mask is read back from the field just set and converted to text (9 becomes "9",
            ' 99 becomes "99") before it is appended. This step must follow the If that sets
            ' MASCARA_NIVEL.
            vlngMascaraAteNivel = vlngMascaraAteNivel & objContainerDB("MASCARA_NIVEL").AsInteger

            objContainerDB("ID").AsInteger = vlngx
            objContainerDB("DESCRICAO").AsString = "Nivel " & vlngNumeroNivel
            objContainerDB("ID_NATUREZA_VIGENCIA").AsInteger = paridNaturezaVigencia
            objContainerDB("NUMERO_NIVEL").AsInteger = vlngNumeroNivel
            ' The stored value has no trailing dot, because the dot is appended only after the
            ' write succeeds.
            objContainerDB("MASCARA_ATE_NIVEL").AsString = vlngMascaraAteNivel

            ' The separator and the level counter advance only after a successful write. A failure
            ' exits with False, and the rows already written for this range stay in the table.
            If objContainerDB.Executar Then
                vlngMascaraAteNivel = vlngMascaraAteNivel & "."
                vlngNumeroNivel = vlngNumeroNivel + 1
            Else
                objContainerDB = Nothing
                Exit Function
            End If

        Next

        ' Reached only when every ID in the range was written, or when the range was empty.
        funInsereNaturezaNivel = True
        objContainerDB = Nothing
    End Function

    ''' <summary>
    ''' Writes two validity rows with the same start and end values. ID 1 points to type-origin pair
    ''' 1, which funCargaDadosInicialNaturezaTipoOrigem builds from type 1 (Despesa). ID 2 points to
    ''' pair 2, built from type 2 (Receita). The level loader then attaches six levels to each of
    ''' these IDs.
    ''' </summary>
    Function funCargaDadosInicialNaturezaVigencia() As Boolean
        Dim objContainerDB As New clsContainerDB
        Call objContainerDB.Inicializar("NATUREZA_VIGENCIA", enuBancoFinanceira.fin_Planejamento, TipoParametro.tpPadrao)
        objContainerDB.CamposChave = "ID"
        objContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
        objContainerDB("ID").AsInteger = 1
        objContainerDB("DESCRICAO").AsString = "Vigência Natureza de Despesa - SIOPE"
        ' CDate6 turns the text into the start date. The end value on the next line is far in the
        ' future, so the period has no practical end.
        objContainerDB("DATA_INICIO_VIGENCIA").AsDate = VB6Methods.CDate6("01/01/2017")
        objContainerDB("DATA_FINAL_VIGENCIA").AsDate = VB6Methods.CDate6("31/12/9999")
        objContainerDB("ID_NATUREZA_TIPO_ORIGEM").AsInteger = 1
        If objContainerDB.Executar Then
            ' The same container is reused, and every field is overwritten before the second
            ' write, so nothing from row 1 is carried into it. Row 2 is attempted only if row 1
            ' succeeded.
            objContainerDB("ID").AsInteger = 2
            objContainerDB("DESCRICAO").AsString = "Vigência Natureza de Receita - SIOPE"
            objContainerDB("DATA_INICIO_VIGENCIA").AsDate = VB6Methods.CDate6("01/01/2017")
            objContainerDB("DATA_FINAL_VIGENCIA").AsDate = VB6Methods.CDate6("31/12/9999")
            objContainerDB("ID_NATUREZA_TIPO_ORIGEM").AsInteger = 2
            If objContainerDB.Executar Then
                funCargaDadosInicialNaturezaVigencia = True
            End If
        End If

        objContainerDB = Nothing
    End Function

    ''' <summary>
    ''' Both pairs use origin 1, the only origin seeded. They differ only in type: pair 1 uses type
    ''' 1 and pair 2 uses type 2. These IDs must match the rows written by
    ''' funCargaDadosInicialNaturezaOrigem and funCargaDadosInicialNaturezaTipo, and the validity
    ''' rows refer to pairs 1 and 2.
    ''' </summary>
    Function funCargaDadosInicialNaturezaTipoOrigem() As Boolean
        Dim objContainerDB As New clsContainerDB
        Call objContainerDB.Inicializar("NATUREZA_TIPO_ORIGEM", enuBancoFinanceira.fin_Planejamento, TipoParametro.tpPadrao)
        objContainerDB.CamposChave = "ID"
        objContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
        objContainerDB("ID").AsInteger = 1
        objContainerDB("ID_NATUREZA_ORIGEM").AsInteger = 1
        objContainerDB("ID_NATUREZA_TIPO").AsInteger = 1
        If objContainerDB.Executar Then
            objContainerDB("ID").AsInteger = 2
            objContainerDB("ID_NATUREZA_ORIGEM").AsInteger = 1
            objContainerDB("ID_NATUREZA_TIPO").AsInteger = 2
            If objContainerDB.Executar Then
                funCargaDadosInicialNaturezaTipoOrigem = True
            End If
        End If

        objContainerDB = Nothing
    End Function

    ''' <summary>
    ''' Seeds type 1 as Despesa and type 2 as Receita. Row 2 is attempted only if row 1 succeeded.
    ''' Other loaders depend on these IDs.
    ''' </summary>
    Function funCargaDadosInicialNaturezaTipo() As Boolean
        Dim objContainerDB As New clsContainerDB
        Call objContainerDB.Inicializar("NATUREZA_TIPO", enuBancoFinanceira.fin_Planejamento, TipoParametro.tpPadrao)
        objContainerDB.CamposChave = "ID"
        objContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
        objContainerDB("ID").AsInteger = 1
        objContainerDB("DESCRICAO").AsString = "Despesa"
        If objContainerDB.Executar Then
            objContainerDB("ID").AsInteger = 2
            objContainerDB("DESCRICAO").AsString = "Receita"
            If objContainerDB.Executar Then
                funCargaDadosInicialNaturezaTipo = True
            End If
        End If

        objContainerDB = Nothing
    End Function


    ''' <summary>
    ''' Seeds the single origin row with ID 1. Both type-origin pairs refer to this ID, so
    ''' funCargaDadosInicial runs this loader first.
    ''' </summary>
    Function funCargaDadosInicialNaturezaOrigem() As Boolean
        Dim objContainerDB As New clsContainerDB
        Call objContainerDB.Inicializar("NATUREZA_ORIGEM", enuBancoFinanceira.fin_Planejamento, TipoParametro.tpPadrao)
        objContainerDB.CamposChave = "ID"
        objContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
        objContainerDB("ID").AsInteger = 1
        objContainerDB("DESCRICAO").AsString = "SIOPE"

        If objContainerDB.Executar Then
            funCargaDadosInicialNaturezaOrigem = True
        End If

    End Function

End Module
