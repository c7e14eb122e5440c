' Builds a set of SQL Server global temporary tables that capture item data as it stood on one
' reference date, so that later queries can join them instead of repeating the latest-movement
' lookups. The caller sets filters through the write-only properties and calls the Monta…
' functions it needs. It then reads the generated names back through the read-only TABELA_
' properties and finally calls ExcluiTabelasTemporarias. Each builder gets a fresh name from
' RetornaNomeTabelaTemporaria, stores it in its field, sends a CREATE/INSERT batch through
' supExecutaSQL and returns that call's Boolean. Several builders join tables made by other
' builders, so MontaTabelaMovLocal must run before MontaTabelaItem, MontaTabelaItem before most
' movement builders, and MontaTabelaMovReferencia before the two depreciation aggregates.
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports [AS].Comum.modXLIB

''' <summary>
''' One instance carries one run. The filter fields are read when each SQL string is built, so they
''' must be set before the Monta… calls, and changing them between calls gives tables built under
''' different filters. Each table-name field stays empty until its builder runs. Later builders and
''' the drop routine read these fields, so the instance has to stay alive until
''' ExcluiTabelasTemporarias has run.
''' </summary>
Public Class clsConsultaMovimentos


    ''' <summary>
    ''' Item filter. 0 means no item restriction, and any other value adds "CdItem = n" to every
    ''' builder that checks it. The empenho and classification/location lookup tables ignore it.
    ''' </summary>
    Private glfCdItem As Integer = 0
    ''' <summary>
    ''' Reference date for every builder. Per item, they keep the newest movement dated on or before
    ''' it, or test whether an open period is still open at it. If DtMovimento is never assigned,
    ''' the queries compare against this initial value.
    ''' </summary>
    Private glfDtMovimento As Date = #12/30/1899#
    ''' <summary>
    ''' Management-unit filter. -1 means no restriction, and any other value is applied in
    ''' MontaTabelaMovLocal and again in MontaTabelaItem through the join on the location table.
    ''' </summary>
    Private glfCdUnidadeGestora As Short = -1
    ''' <summary>
    ''' Current-location filter, read only by MontaTabelaMovLocal; 0 means no restriction. Because
    ''' MontaTabelaItem inner-joins that table, this filter also narrows the item table.
    ''' </summary>
    Private glfCdLocalRed As Integer
    ''' <summary>
    ''' Classification filter, read only by MontaTabelaMovClass; 0 means no restriction.
    ''' </summary>
    Private glfCdClasseRed As Integer

    ''' <summary>
    ''' Declared without a type, so it holds an Object and Caption is set through late binding. Any
    ''' object exposing a settable Caption works, and Nothing turns off progress display in every
    ''' builder.
    ''' </summary>
    Private glfDsProcesso
    ''' <summary>
    ''' Backing value for CancelaPesquisa. Within this class it is only stored and returned through
    ''' the property.
    ''' </summary>
    Private glfCancelaPesquisa As Boolean

    ''' <summary>
    ''' When set to a non-empty text, it replaces every builder's own progress caption, so the
    ''' screen shows one fixed message for the whole run.
    ''' </summary>
    Private glfMensagemPadrao As String = Nothing

    ''' <summary>
    ''' Each TABELA_ field holds the generated temp-table name, or "" until its builder runs.
    ''' Builders that join another table read these fields directly, so an empty one yields SQL with
    ''' a missing table name unless the builder checks for "".
    ''' </summary>
    Private glfTABELA_ITEM As String = ""
    Private glfTABELA_CLASSIFICACAO As String = ""
    Private glfTABELA_LOCALIZACAO As String = ""
    Private glfTABELA_MOV_PLACA As String = ""
    Private glfTABELA_MOV_CLASS As String = ""
    Private glfTABELA_MOV_LOCAL As String = ""
    Private glfTABELA_MOV_BAIXA As String = ""
    Private glfTABELA_MOV_IN_DEPREC As String = ""
    Private glfTABELA_MOV_MET_DEPREC As String = ""
    Private glfTABELA_MOV_VIDA_UTIL As String = ""
    Private glfTABELA_MOV_UNIDADE_MEDIDA As String = ""
    Private glfTABELA_MOV_IN_CONTABIL As String = ""
    Private glfTABELA_MOV_VL_RESIDUAL As String = ""
    Private glfTABELA_MOV_VL_COMPLEMENTAR As String = ""
    Private glfTABELA_MOV_DEPRECIACAO As String = ""
    Private glfTABELA_MOV_REFERENCIA As String = ""
    Private glfTABELA_MOV_CEDENCIA As String = ""
    Private glfTABELA_MOV_LOCACAO As String = ""
    Private glfTABELA_MOV_INVENTARIO As String = ""
    Private glfTABELA_MOV_CONFERENCIA As String = ""
    Private glfTABELA_DEPREC_REALIZADAS As String = ""
    Private glfTABELA_QUANT_PRODUZIDA As String = ""
    Private glfTABELA_ITEM_EMPENHO_LIQUIDAR As String = ""

    ''' <summary>
    ''' Untyped property exposing the progress target; it can be read or replaced between builder
    ''' calls.
    ''' </summary>
    Public Property DsProcesso()
        Get
            DsProcesso = glfDsProcesso
        End Get
        Set(value)
            glfDsProcesso = value
        End Set
    End Property

    ''' <summary>
    ''' Plain flag kept for the caller.
    ''' </summary>
    Public Property CancelaPesquisa() As Boolean
        Get
            Return glfCancelaPesquisa
        End Get
        Set(value As Boolean)
            glfCancelaPesquisa = value
        End Set
    End Property

    ''' <summary>
    ''' Write-only, so the caller cannot read back what it set. Assigning "" or Nothing restores the
    ''' per-builder default captions.
    ''' </summary>
    Public WriteOnly Property MensagemPadrao As String
        Set(value As String)
            glfMensagemPadrao = value
        End Set
    End Property

    ''' <summary>
    ''' Must be assigned before the builders run, since each one copies the value into its SQL text
    ''' at build time.
    ''' </summary>
    Public WriteOnly Property CdItem As Integer
        Set(value As Integer)
            glfCdItem = value
        End Set
    End Property

    ''' <summary>
    ''' Only MontaTabelaMovLocal uses this value.
    ''' </summary>
    Public WriteOnly Property CdLocalRed As Integer
        Set(value As Integer)
            glfCdLocalRed = value
        End Set
    End Property

    ''' <summary>
    ''' Only MontaTabelaMovClass uses this value.
    ''' </summary>
    Public WriteOnly Property CdClasseRed As Integer
        Set(value As Integer)
            glfCdClasseRed = value
        End Set
    End Property

    ''' <summary>
    ''' Changing this after some tables are built leaves earlier tables at the old date and later
    ''' ones at the new date.
    ''' </summary>
    Public WriteOnly Property DtMovimento As Date
        Set(value As Date)
            glfDtMovimento = value
        End Set
    End Property

    ''' <summary>
    ''' Set -1 (the initial value) for all management units.
    ''' </summary>
    Public WriteOnly Property CdUnidadeGestora As Short
        Set(value As Short)
            glfCdUnidadeGestora = value
        End Set
    End Property


    ''' <summary>
    ''' Exposes the generated name so callers can write their own joins against the table. It
    ''' returns "" if MontaTabelaItem has not run. The remaining TABELA_ properties follow the same
    ''' pattern for their own builders.
    ''' </summary>
    Public ReadOnly Property TABELA_ITEM As String
        Get
            TABELA_ITEM = glfTABELA_ITEM
        End Get
    End Property
    Public ReadOnly Property TABELA_CLASSIFICACAO As String
        Get
            TABELA_CLASSIFICACAO = glfTABELA_CLASSIFICACAO
        End Get
    End Property
    Public ReadOnly Property TABELA_LOCALIZACAO As String
        Get
            TABELA_LOCALIZACAO = glfTABELA_LOCALIZACAO
        End Get
    End Property
    Public ReadOnly Property TABELA_MOV_PLACA As String
        Get
            TABELA_MOV_PLACA = glfTABELA_MOV_PLACA
        End Get
    End Property
    Public ReadOnly Property TABELA_MOV_CLASS As String
        Get
            TABELA_MOV_CLASS = glfTABELA_MOV_CLASS
        End Get
    End Property
    Public ReadOnly Property TABELA_MOV_LOCAL As String
        Get
            TABELA_MOV_LOCAL = glfTABELA_MOV_LOCAL
        End Get
    End Property
    Public ReadOnly Property TABELA_MOV_BAIXA As String
        Get
            TABELA_MOV_BAIXA = glfTABELA_MOV_BAIXA
        End Get
    End Property
    Public ReadOnly Property TABELA_MOV_IN_DEPREC As String
        Get
            TABELA_MOV_IN_DEPREC = glfTABELA_MOV_IN_DEPREC
        End Get
    End Property
    Public ReadOnly Property TABELA_MOV_MET_DEPREC As String
        Get
            TABELA_MOV_MET_DEPREC = glfTABELA_MOV_MET_DEPREC
        End Get
    End Property
    Public ReadOnly Property TABELA_MOV_VIDA_UTIL As String
        Get
            TABELA_MOV_VIDA_UTIL = glfTABELA_MOV_VIDA_UTIL
        End Get
    End Property
    Public ReadOnly Property TABELA_MOV_UNIDADE_MEDIDA As String
        Get
            TABELA_MOV_UNIDADE_MEDIDA = glfTABELA_MOV_UNIDADE_MEDIDA
        End Get
    End Property
    Public ReadOnly Property TABELA_MOV_IN_CONTABIL As String
        Get
            TABELA_MOV_IN_CONTABIL = glfTABELA_MOV_IN_CONTABIL
        End Get
    End Property
    Public ReadOnly Property TABELA_MOV_VL_RESIDUAL As String
        Get
            TABELA_MOV_VL_RESIDUAL = glfTABELA_MOV_VL_RESIDUAL
        End Get
    End Property
    Public ReadOnly Property TABELA_MOV_VL_COMPLEMENTAR As String
        Get
            TABELA_MOV_VL_COMPLEMENTAR = glfTABELA_MOV_VL_COMPLEMENTAR
        End Get
    End Property
    Public ReadOnly Property TABELA_MOV_DEPRECIACAO As String
        Get
            TABELA_MOV_DEPRECIACAO = glfTABELA_MOV_DEPRECIACAO
        End Get
    End Property

    Public ReadOnly Property TABELA_MOV_REFERENCIA As String
        Get
            TABELA_MOV_REFERENCIA = glfTABELA_MOV_REFERENCIA
        End Get
    End Property
    Public ReadOnly Property TABELA_MOV_CEDENCIA As String
        Get
            TABELA_MOV_CEDENCIA = glfTABELA_MOV_CEDENCIA
        End Get
    End Property
    Public ReadOnly Property TABELA_MOV_LOCACAO As String
        Get
            TABELA_MOV_LOCACAO = glfTABELA_MOV_LOCACAO
        End Get
    End Property
    Public ReadOnly Property TABELA_MOV_INVENTARIO As String
        Get
            TABELA_MOV_INVENTARIO = glfTABELA_MOV_INVENTARIO
        End Get
    End Property
    Public ReadOnly Property TABELA_MOV_CONFERENCIA As String
        Get
            TABELA_MOV_CONFERENCIA = glfTABELA_MOV_CONFERENCIA
        End Get
    End Property
    Public ReadOnly Property TABELA_DEPREC_REALIZADAS As String
        Get
            TABELA_DEPREC_REALIZADAS = glfTABELA_DEPREC_REALIZADAS
        End Get
    End Property
    Public ReadOnly Property TABELA_QUANT_PRODUZIDA As String
        Get
            TABELA_QUANT_PRODUZIDA = glfTABELA_QUANT_PRODUZIDA
        End Get
    End Property
    Public ReadOnly Property TABELA_ITEM_EMPENHO_LIQUIDAR As String
        Get
            TABELA_ITEM_EMPENHO_LIQUIDAR = glfTABELA_ITEM_EMPENHO_LIQUIDAR
        End Get
    End Property


    ''' <summary>
    ''' Makes a global temp-table name as "##" + pTabela + user code padded to 4 digits + the
    ''' absolute tick count padded to 8 digits. For example, pTabela "TABELA_ITEM", user 42 and tick
    ''' 1234567 give "##TABELA_ITEM004201234567". The "##" prefix makes SQL Server create a global
    ''' temporary table, which other connections can see by name. The user and tick parts keep
    ''' concurrent users and repeated runs from picking the same name.
    ''' </summary>
    Public Function RetornaNomeTabelaTemporaria(ByVal pTabela As String) As String

        ' Abs6 keeps a negative tick value from putting a minus sign into the name. The outer Trim
        ' removes any spaces the formatting could leave, since the result is pasted unquoted into
        ' SQL.
        Return Trim("##" & pTabela & Trim(Format6(glbCdUsuario, "0000", 0, 0)) & Trim(Format6(Abs6(GetTickCount), "00000000", 0, 0)))

    End Function

    ''' <summary>
    ''' Snapshot of the classification catalogue valid on the reference date: one row per reduced
    ''' classification code, taken from its latest vigência on or before that date. It returns False
    ''' if the batch fails or an exception is caught.
    ''' </summary>
    Public Function MontaTabelaClassificacao() As Boolean
        MontaTabelaClassificacao = False
        Try
            ' Progress update shared by all builders. It is skipped when no progress object is
            ' attached and uses the caller's standard message when one was given.
            If Not glfDsProcesso Is Nothing Then
                ' VB compares a String with Nothing as if it were "", so an empty message also
                ' falls back to the default caption.
                If glfMensagemPadrao <> Nothing Then
                    glfDsProcesso.Caption = glfMensagemPadrao
                Else
                    glfDsProcesso.Caption = "Obtendo dados de Classificação"
                End If
            End If

            ' Lets pending window messages run so the new caption is painted before the SQL call,
            ' which may take a while.
            DoEvents6()

            ' A new name is generated on every call. Calling a builder twice replaces the stored
            ' name, and the earlier table is then no longer reachable by ExcluiTabelasTemporarias.
            glfTABELA_CLASSIFICACAO = RetornaNomeTabelaTemporaria("TABELA_CLASSIFICACAO")

            ' The correlated subquery picks, per CdClasseReduzido, the greatest DtVigencia not
            ' after the reference date, and only the catalogue row with that vigência is copied.
            ' For example, code 5 with vigências V1 < V2 ≤ reference < V3 keeps only the V2 row.
            ' Codes whose first vigência is after the reference date get no row. CREATE and INSERT
            ' travel in one batch, so the table exists only if the batch succeeded up to that
            ' point.
            MontaTabelaClassificacao = supExecutaSQL(" CREATE TABLE " & glfTABELA_CLASSIFICACAO & " (" &
                    "    cdClasseRed INT," &
                    "    cdClassificacao VARCHAR(12)," &
                    "    dsClassificacao VARCHAR(100))" &
                    " INSERT INTO " & glfTABELA_CLASSIFICACAO & " (cdClasseRed, cdClassificacao, dsClassificacao)" &
                    " SELECT cdClasseReduzido, cdClassificacao, dsClassificacao FROM CLASSIFICACAO C" &
                    "  WHERE DtVigencia = (SELECT MAX(DtVigencia)" &
                    "                        From CLASSIFICACAO" &
                    "                       Where CdClasseReduzido = C.CdClasseReduzido" &
                    "                         AND DtVigencia <= " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & ")", paRetorno.ConsultaRapida, Nothing)

        Catch ex As Exception
            ' Errors go to the shared handler, and the function keeps the False set at its start.
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Same pattern as MontaTabelaClassificacao, applied to the location catalogue. Each reduced
    ''' location code keeps its row from the latest vigência on or before the reference date, and it
    ''' returns False on failure.
    ''' </summary>
    Public Function MontaTabelaLocalizacao() As Boolean
        MontaTabelaLocalizacao = False
        Try
            If Not glfDsProcesso Is Nothing Then
                If glfMensagemPadrao <> Nothing Then
                    glfDsProcesso.Caption = glfMensagemPadrao
                Else
                    glfDsProcesso.Caption = "Obtendo dados de Localização"
                End If
            End If

            DoEvents6()

            ' The prefix here has different letter casing from the field name. Only the generated
            ' table name matters to the other builders, and they get it from the field.
            glfTABELA_LOCALIZACAO = RetornaNomeTabelaTemporaria("TABELA_Localizacao")

            ' Worked case: location 8 with vigências V1 ≤ reference < V2 yields its V1
            ' description. A location with no vigência up to the reference date is left out.
            MontaTabelaLocalizacao = supExecutaSQL(" CREATE TABLE " & glfTABELA_LOCALIZACAO & " (" &
                    "    cdLocalRed INT," &
                    "    cdLocalizacao VARCHAR(12)," &
                    "    dsLocalizacao VARCHAR(100))" &
                    " INSERT INTO " & glfTABELA_LOCALIZACAO & " (cdLocalRed, cdLocalizacao, dsLocalizacao)" &
                    " SELECT cdLocalReduzido, cdLocalizacao, dsLocalizacao FROM Localizacao C" &
                    "  WHERE DtVigencia = (SELECT MAX(DtVigencia)" &
                    "                        From Localizacao" &
                    "                       Where CdLocalReduzido = C.CdLocalReduzido" &
                    "                         AND DtVigencia <= " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & ")", paRetorno.ConsultaRapida, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Builds the central item table, one row per item source row, merging owned items, loan items
    ''' and rented items into one shape. Items must have a situação and a conservation state on the
    ''' reference date, and a location row in the MovLocal table. Because of that join,
    ''' MontaTabelaMovLocal must have run first. Most movement builders inner-join this table, so it
    ''' limits every later snapshot to the items it holds. It returns True only when both the data
    ''' batch and the second index succeed.
    ''' </summary>
    Public Function MontaTabelaItem() As Boolean

        Dim viINSERTSELECT As String = ""

        ' This function uses unstructured error handling rather than Try/Catch. Control jumps to
        ' TrataErro on any runtime error.
        On Error GoTo TrataErro

        MontaTabelaItem = False

        If Not glfDsProcesso Is Nothing Then
            If glfMensagemPadrao <> Nothing Then
                glfDsProcesso.Caption = glfMensagemPadrao
            Else
                glfDsProcesso.Caption = "Obtendo dados do Item"
            End If
        End If

        DoEvents6()

        ' The name is fixed before the SQL is built. It appears both in CREATE TABLE and in the
        ' index names, so the index names stay unique per run.
        glfTABELA_ITEM = RetornaNomeTabelaTemporaria("TABELA_ITEM")

        ' Concatenating onto Nothing gives the same text as concatenating onto "", so the string
        ' starts out empty.
        viINSERTSELECT = Nothing
        viINSERTSELECT = viINSERTSELECT & " CREATE TABLE " & glfTABELA_ITEM & " ("
        viINSERTSELECT = viINSERTSELECT & "     CdItem INT,"
        viINSERTSELECT = viINSERTSELECT & "     CdItemPai INT,"
        viINSERTSELECT = viINSERTSELECT & "     DsReduzida VARCHAR(100),"
        viINSERTSELECT = viINSERTSELECT & "     DtAquisicao DATE,"
        viINSERTSELECT = viINSERTSELECT & "     CdFornecedor INT,"
        viINSERTSELECT = viINSERTSELECT & "     CdSituacaoReduzido SMALLINT,"
        viINSERTSELECT = viINSERTSELECT & "     DsSituacao VARCHAR(40),"
        viINSERTSELECT = viINSERTSELECT & "     CdEstadoConser SMALLINT,"
        viINSERTSELECT = viINSERTSELECT & "     DsEstadoConser VARCHAR(40),"
        viINSERTSELECT = viINSERTSELECT & "     DtInicioDepreciacao DATE, "
        viINSERTSELECT = viINSERTSELECT & "     DtTermino DATE, "
        viINSERTSELECT = viINSERTSELECT & "     InVeiculo INT,"
        viINSERTSELECT = viINSERTSELECT & "     DtUltMovto Date)"

        viINSERTSELECT = viINSERTSELECT & " INSERT INTO " & glfTABELA_ITEM & " (CdItem, cdItemPai, DsReduzida, DtAquisicao, CdFornecedor, "
        viINSERTSELECT = viINSERTSELECT & "                                     CdSituacaoReduzido, DsSituacao, CdEstadoConser, DsEstadoConser, "
        viINSERTSELECT = viINSERTSELECT & "                                     DtInicioDepreciacao, DtTermino, InVeiculo, DtUltMovto) "

        ' The outer SELECT reads from the three-way UNION derived table aliased ITEM. It adds the
        ' situação and conservation descriptions through the joins built further down.
        viINSERTSELECT = viINSERTSELECT & "   SELECT ITEM.CdItem, ITEM.CdItemPai, DsReduzida, DtAquisicao, CdFornecedor, "
        viINSERTSELECT = viINSERTSELECT & "          Item.CdSituacaoReduzido, DsSituacao, Item.CdEstadoConser, DsEstadoConser, Item.DtInicioDepreciacao, "
        viINSERTSELECT = viINSERTSELECT & "          Item.DtTermino, Item.InVeiculo, Item.DtUltMovto "
        ' First branch: owned items, keeping their real parent item and depreciation start date.
        ' DtTermino is left null for these items.
        viINSERTSELECT = viINSERTSELECT & "   FROM (SELECT ITEM.CdItem, ITEM.cdItemPai, dsReduzida, dtAquisicao, cdFornecedor, "
        ' Situação as of the reference date. M3 finds the latest DtSituacao not after it, M2 picks
        ' the highest SqSituacao on that day, and M1 returns that row's code. Example: rows on day
        ' D1 with Sq 3 and Sq 5, and a row on D2 after the reference date, give the code of the
        ' D1/Sq 5 row. With no row up to the reference date, the value is null.
        viINSERTSELECT = viINSERTSELECT & "                (SELECT M1.CdSituacao FROM ItemSituacao M1 "
        viINSERTSELECT = viINSERTSELECT & "                   Where M1.CdItem = Item.CdItem "
        viINSERTSELECT = viINSERTSELECT & "                     AND M1.SqSituacao = (SELECT MAX(M2.SqSituacao) FROM ItemSituacao M2 "
        viINSERTSELECT = viINSERTSELECT & "                                                 WHERE M2.CdItem = Item.CdItem AND "
        viINSERTSELECT = viINSERTSELECT & "                                                       M2.DtSituacao = (SELECT Max(M3.DtSituacao) FROM ItemSituacao M3 "
        viINSERTSELECT = viINSERTSELECT & "                                                                               WHERE M3.CdItem = Item.CdItem AND "
        viINSERTSELECT = viINSERTSELECT & "                                                                                     M3.DtSituacao <= " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True)
        viINSERTSELECT = viINSERTSELECT & "                                                                       )"
        viINSERTSELECT = viINSERTSELECT & "                                         )"
        viINSERTSELECT = viINSERTSELECT & "                ) AS CdSituacaoReduzido,"
        ' Conservation state uses the same scheme: the latest DtMovimento not after the reference
        ' date, then the highest ChMovimento on that day. This block is repeated unchanged in the
        ' two other branches, with only the correlated table swapped.
        viINSERTSELECT = viINSERTSELECT & "                (SELECT M1.CdEstadoConser FROM MovimentoEstadoConservacao M1 "
        viINSERTSELECT = viINSERTSELECT & "                   Where M1.CdItem = Item.CdItem "
        viINSERTSELECT = viINSERTSELECT & "                     AND M1.ChMovimento = (SELECT MAX(M2.ChMovimento) FROM MovimentoEstadoConservacao M2 "
        viINSERTSELECT = viINSERTSELECT & "                                                 WHERE M2.CdItem = Item.CdItem AND "
        viINSERTSELECT = viINSERTSELECT & "                                                       M2.DtMovimento = (SELECT Max(M3.DtMovimento) FROM MovimentoEstadoConservacao M3 "
        viINSERTSELECT = viINSERTSELECT & "                                                                               WHERE M3.CdItem = Item.CdItem AND "
        viINSERTSELECT = viINSERTSELECT & "                                                                                     M3.DtMovimento <= " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True)
        viINSERTSELECT = viINSERTSELECT & "                                                                       )"
        viINSERTSELECT = viINSERTSELECT & "                                         )"
        viINSERTSELECT = viINSERTSELECT & "                ) AS CdEstadoConser, "
        viINSERTSELECT = viINSERTSELECT & "                ITEM.DtInicioDepreciacao, "
        ' Owned items have no end date, so a typed null keeps the column list aligned across the
        ' UNION branches.
        viINSERTSELECT = viINSERTSELECT & "                null as dtTermino, "
        viINSERTSELECT = viINSERTSELECT & "                Item.InVeiculo, "
        viINSERTSELECT = viINSERTSELECT & "                Item.DtUltMovto "
        viINSERTSELECT = viINSERTSELECT & "         FROM ITEM "
        ' Each branch gets its own item filter because a WHERE on one UNION member does not apply
        ' to the others.
        If glfCdItem <> 0 Then
            viINSERTSELECT = viINSERTSELECT & "      WHERE CdItem = " & glfCdItem
        End If
        ' UNION ALL keeps duplicates. An item code present in more than one source table produces
        ' more than one row here.
        viINSERTSELECT = viINSERTSELECT & "         Union All"
        ' Second branch: loan items. They have no parent (0), and their loan end date fills
        ' DtTermino. Situação comes from the loan-specific situation table, while the conservation
        ' state comes from the same shared movement table as the other branches.
        viINSERTSELECT = viINSERTSELECT & "         SELECT CdItem, 0 as CdItemPai, dsReduzida, dtAquisicao, cdFornecedor, "
        viINSERTSELECT = viINSERTSELECT & "                (SELECT M1.CdSituacao FROM ItemComodatoSituacao M1 "
        viINSERTSELECT = viINSERTSELECT & "                   Where M1.CdItem = ItemComodato.CdItem "
        viINSERTSELECT = viINSERTSELECT & "                     AND M1.SqSituacao = (SELECT MAX(M2.SqSituacao) FROM ItemComodatoSituacao M2 "
        viINSERTSELECT = viINSERTSELECT & "                                                 WHERE M2.CdItem = ItemComodato.CdItem AND "
        viINSERTSELECT = viINSERTSELECT & "                                                       M2.DtSituacao = (SELECT Max(M3.DtSituacao) FROM ItemComodatoSituacao M3 "
        viINSERTSELECT = viINSERTSELECT & "                                                                               WHERE M3.CdItem = ItemComodato.CdItem AND "
        viINSERTSELECT = viINSERTSELECT & "                                                                                     M3.DtSituacao <= " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True)
        viINSERTSELECT = viINSERTSELECT & "                                                                       )"
        viINSERTSELECT = viINSERTSELECT & "                                         )"
        viINSERTSELECT = viINSERTSELECT & "                ) AS CdSituacaoReduzido,"
        viINSERTSELECT = viINSERTSELECT & "                (SELECT M1.CdEstadoConser FROM MovimentoEstadoConservacao M1 "
        viINSERTSELECT = viINSERTSELECT & "                   Where M1.CdItem = ItemComodato.CdItem "
        viINSERTSELECT = viINSERTSELECT & "                     AND M1.ChMovimento = (SELECT MAX(M2.ChMovimento) FROM MovimentoEstadoConservacao M2 "
        viINSERTSELECT = viINSERTSELECT & "                                                 WHERE M2.CdItem = ItemComodato.CdItem AND "
        viINSERTSELECT = viINSERTSELECT & "                                                       M2.DtMovimento = (SELECT Max(M3.DtMovimento) FROM MovimentoEstadoConservacao M3 "
        viINSERTSELECT = viINSERTSELECT & "                                                                               WHERE M3.CdItem = ItemComodato.CdItem AND "
        viINSERTSELECT = viINSERTSELECT & "                                                                                     M3.DtMovimento <= " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True)
        viINSERTSELECT = viINSERTSELECT & "                                                                       )"
        viINSERTSELECT = viINSERTSELECT & "                                         )"
        viINSERTSELECT = viINSERTSELECT & "                ) AS CdEstadoConser, "
        viINSERTSELECT = viINSERTSELECT & "                ItemComodato.DtInicioDepreciacao, "
        viINSERTSELECT = viINSERTSELECT & "                ItemComodato.DtTerminoComodato as DtTermino, "
        viINSERTSELECT = viINSERTSELECT & "                ItemComodato.InVeiculo, "
        viINSERTSELECT = viINSERTSELECT & "                ItemComodato.DtUltMovto "
        viINSERTSELECT = viINSERTSELECT & "         FROM ItemComodato "
        ' Same optional item filter for the loan branch.
        If glfCdItem <> 0 Then
            viINSERTSELECT = viINSERTSELECT & "      WHERE CdItem = " & glfCdItem
        End If
        viINSERTSELECT = viINSERTSELECT & "         Union All"
        ' Third branch: rented items, also with parent 0. The situação comes from the rental
        ' situation table.
        viINSERTSELECT = viINSERTSELECT & "         SELECT CdItem, 0 as CdItemPai, dsReduzida, dtAquisicao, cdFornecedor, "
        viINSERTSELECT = viINSERTSELECT & "                (SELECT M1.CdSituacao FROM ItemAlugadoSituacao M1 "
        viINSERTSELECT = viINSERTSELECT & "                   Where M1.CdItem = ItemAlugado.CdItem "
        viINSERTSELECT = viINSERTSELECT & "                     AND M1.SqSituacao = (SELECT MAX(M2.SqSituacao) FROM ItemAlugadoSituacao M2 "
        viINSERTSELECT = viINSERTSELECT & "                                                 WHERE M2.CdItem = ItemAlugado.CdItem AND "
        viINSERTSELECT = viINSERTSELECT & "                                                       M2.DtSituacao = (SELECT Max(M3.DtSituacao) FROM ItemAlugadoSituacao M3 "
        viINSERTSELECT = viINSERTSELECT & "                                                                               WHERE M3.CdItem = ItemAlugado.CdItem AND "
        viINSERTSELECT = viINSERTSELECT & "                                                                                     M3.DtSituacao <= " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True)
        viINSERTSELECT = viINSERTSELECT & "                                                                       )"
        viINSERTSELECT = viINSERTSELECT & "                                         )"
        viINSERTSELECT = viINSERTSELECT & "                ) AS CdSituacaoReduzido,"
        viINSERTSELECT = viINSERTSELECT & "                (SELECT M1.CdEstadoConser FROM MovimentoEstadoConservacao M1 "
        viINSERTSELECT = viINSERTSELECT & "                   Where M1.CdItem = ItemAlugado.CdItem "
        viINSERTSELECT = viINSERTSELECT & "                     AND M1.ChMovimento = (SELECT MAX(M2.ChMovimento) FROM MovimentoEstadoConservacao M2 "
        viINSERTSELECT = viINSERTSELECT & "                                                 WHERE M2.CdItem = ItemAlugado.CdItem AND "
        viINSERTSELECT = viINSERTSELECT & "                                                       M2.DtMovimento = (SELECT Max(M3.DtMovimento) FROM MovimentoEstadoConservacao M3 "
        viINSERTSELECT = viINSERTSELECT & "                                                                               WHERE M3.CdItem = ItemAlugado.CdItem AND "
        viINSERTSELECT = viINSERTSELECT & "                                                                                     M3.DtMovimento <= " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True)
        viINSERTSELECT = viINSERTSELECT & "                                                                       )"
        viINSERTSELECT = viINSERTSELECT & "                                         )"
        viINSERTSELECT = viINSERTSELECT & "                ) AS CdEstadoConser, "
        ' Rented items have no depreciation start, so a null takes its place to keep the column
        ' count and order of the UNION.
        viINSERTSELECT = viINSERTSELECT & "                NULL as DtInicioDepreciacao, "
        viINSERTSELECT = viINSERTSELECT & "                ItemAlugado.dtTerminoComodato as DtTermino, "
        viINSERTSELECT = viINSERTSELECT & "                ItemAlugado.InVeiculo, "
        viINSERTSELECT = viINSERTSELECT & "                ItemAlugado.DtUltMovto "
        viINSERTSELECT = viINSERTSELECT & "         FROM ItemAlugado"
        ' Same optional item filter for the rental branch.
        If glfCdItem <> 0 Then
            viINSERTSELECT = viINSERTSELECT & "      WHERE CdItem = " & glfCdItem
        End If
        ' Closes the UNION derived table; the joins below run over all three branches together.
        viINSERTSELECT = viINSERTSELECT & "       ) AS ITEM "

        ' These are inner joins, so an item whose situação or conservation subquery came back null
        ' has no match and is dropped. Only items with both values on the reference date reach the
        ' table.
        viINSERTSELECT = viINSERTSELECT & "   INNER JOIN SITUACAO ON SITUACAO.CDSITUACAOREDUZIDO = ITEM.CDSITUACAOREDUZIDO"
        viINSERTSELECT = viINSERTSELECT & "   INNER JOIN ESTADOCONSERVACAO ON ESTADOCONSERVACAO.CDESTADOCONSER = ITEM.CDESTADOCONSER"
        ' Restricts the items to those with a location row in the MovLocal snapshot. That snapshot
        ' has already applied the location, unit and item filters, so MontaTabelaMovLocal must run
        ' first.
        viINSERTSELECT = viINSERTSELECT & "   INNER JOIN " & glfTABELA_MOV_LOCAL & " ML ON ML.CDITEM = ITEM.CDITEM"
        ' The unit filter is applied again on the joined location rows. It only differs from the
        ' MovLocal filter if that table was built under another unit value.
        If glfCdUnidadeGestora <> -1 Then
            viINSERTSELECT = viINSERTSELECT & "   WHERE ML.cdUnidadeGestora = " & glfCdUnidadeGestora
        End If
        ' The first index is created in the same batch as the insert, keyed on CdItem with the
        ' columns most often read alongside it.
        viINSERTSELECT = viINSERTSELECT & "   CREATE NONCLUSTERED INDEX [IX_" & glfTABELA_ITEM & "] ON [dbo].[" & glfTABELA_ITEM & "] ([CDItem]) INCLUDE ([dsReduzida],[dtAquisicao],[cdFornecedor])"

        ' If the batch fails, the function leaves with False and the second index is not
        ' attempted.
        If Not supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing) Then Exit Function

        ' Second index, keyed on supplier, covering all columns. Queries filtering or grouping by
        ' supplier can then be answered from the index alone.
        viINSERTSELECT = Nothing
        viINSERTSELECT = viINSERTSELECT & " CREATE NONCLUSTERED INDEX [IX_" & glfTABELA_ITEM & "_002]"
        viINSERTSELECT = viINSERTSELECT & " ON [dbo].[" & glfTABELA_ITEM & "] ([CdFornecedor])"
        viINSERTSELECT = viINSERTSELECT & " INCLUDE ([CdItem],[CdItemPai],[DsReduzida],[DtAquisicao],[CdSituacaoReduzido],[DsSituacao],[CdEstadoConser],[DsEstadoConser],[DtInicioDepreciacao],[DtTermino],[InVeiculo],[DtUltMovto])"

        ' The final result reflects only this second statement, since the first one already
        ' succeeded.
        MontaTabelaItem = supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing)

        Exit Function
' Error target for the On Error statement above. The shared handler receives the Err object.
TrataErro:
        supTrataErro(Err, Nothing)
        ' Resume goes back to the statement that raised the error and runs it again, so this path
        ' does not return False the way the Try/Catch builders do.
        Resume
    End Function

    ''' <summary>
    ''' Builds the plate snapshot, with one plate number per item as of the reference date. The item
    ''' table is inner-joined without checking whether it exists, so MontaTabelaItem must run first.
    ''' </summary>
    Public Function MontaTabelaMovPlaca() As Boolean
        MontaTabelaMovPlaca = False
        Try
            If Not glfDsProcesso Is Nothing Then
                If glfMensagemPadrao <> Nothing Then
                    glfDsProcesso.Caption = glfMensagemPadrao
                Else
                    glfDsProcesso.Caption = "Obtendo dados de Movimento de Placa"
                End If
            End If

            DoEvents6()

            glfTABELA_MOV_PLACA = RetornaNomeTabelaTemporaria("TABELA_MOV_PLACA")

            Dim viINSERTSELECT As String = Nothing
            viINSERTSELECT = viINSERTSELECT & " CREATE TABLE " & glfTABELA_MOV_PLACA & " ("
            viINSERTSELECT = viINSERTSELECT & "    cdItem INT,"
            viINSERTSELECT = viINSERTSELECT & "    nrPLaca VARCHAR(12))"

            viINSERTSELECT = viINSERTSELECT & " INSERT INTO " & glfTABELA_MOV_PLACA & " (cdItem,nrPlaca)"
            ' Only plate movements of items in the item snapshot are considered, and the latest
            ' date not after the reference date is chosen first. Ties on that date go to the
            ' highest chMovimento. Items without a plate movement by then get no row.
            viINSERTSELECT = viINSERTSELECT & " SELECT M1.CdItem,nrPlaca FROM MovimentoPlaca M1"
            viINSERTSELECT = viINSERTSELECT & "   INNER JOIN " & glfTABELA_ITEM & " I ON I.CDITEM = M1.CDITEM "
            viINSERTSELECT = viINSERTSELECT & "    WHERE chMovimento = (SELECT MAX(CHMOVIMENTO)"
            viINSERTSELECT = viINSERTSELECT & "                    FROM MovimentoPlaca M2"
            viINSERTSELECT = viINSERTSELECT & "                    Where M2.CdItem = M1.CdItem"
            viINSERTSELECT = viINSERTSELECT & "                    AND M2.dtMovimento = (SELECT MAX(DTMOVIMENTO)"
            viINSERTSELECT = viINSERTSELECT & "                                      FROM MovimentoPlaca M3"
            viINSERTSELECT = viINSERTSELECT & "                                      WHERE cdItem = M2.cdItem"
            viINSERTSELECT = viINSERTSELECT & "                                         AND dtMovimento <= " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & "))"
            ' Optional single-item filter, added after the correlated subquery closes, so it
            ' applies to the outer M1 rows.
            If glfCdItem <> 0 Then
                viINSERTSELECT = viINSERTSELECT & "      AND M1.CdItem = " & glfCdItem
            End If

            ' Index creation travels in the same batch, so a failed insert also leaves the table
            ' without its index.
            viINSERTSELECT = viINSERTSELECT & "  CREATE NONCLUSTERED INDEX [IX_" & glfTABELA_MOV_PLACA & "] ON [dbo].[" & glfTABELA_MOV_PLACA & "] ([cdItem]) INCLUDE ([nrPLaca])"

            MontaTabelaMovPlaca = supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Builds the classification held by each item on the reference date, together with its
    ''' accounting account for that year. It only joins the item table when MontaTabelaItem has
    ''' already run; otherwise it reads every item.
    ''' </summary>
    Public Function MontaTabelaMovClass() As Boolean
        MontaTabelaMovClass = False
        Try
            If Not glfDsProcesso Is Nothing Then
                If glfMensagemPadrao <> Nothing Then
                    glfDsProcesso.Caption = glfMensagemPadrao
                Else
                    glfDsProcesso.Caption = "Obtendo dados de Movimento de Alteração de Classificação"
                End If
            End If

            DoEvents6()

            glfTABELA_MOV_CLASS = RetornaNomeTabelaTemporaria("TABELA_MOV_CLASS")

            Dim viINSERTSELECT As String = Nothing
            viINSERTSELECT = viINSERTSELECT & " CREATE TABLE " & glfTABELA_MOV_CLASS & " ("
            viINSERTSELECT = viINSERTSELECT & "    CdItem INT,"
            viINSERTSELECT = viINSERTSELECT & "    CdClasseReduzido INT,"
            viINSERTSELECT = viINSERTSELECT & "    CdClassificacao VARCHAR(12),"
            viINSERTSELECT = viINSERTSELECT & "    DsClassificacao VARCHAR(100),"
            viINSERTSELECT = viINSERTSELECT & "    CdContaContabil INT,"
            viINSERTSELECT = viINSERTSELECT & "    CdNivelContabil VARCHAR(250),"
            viINSERTSELECT = viINSERTSELECT & "    DsContaContabil VARCHAR(250), "
            viINSERTSELECT = viINSERTSELECT & "    UGContaContabil INT)"

            viINSERTSELECT = viINSERTSELECT & " INSERT INTO " & glfTABELA_MOV_CLASS & " (cdItem ,CdClasseReduzido,cdClassificacao,dsClassificacao,cdContaContabil,cdNivelContabil,dsContaContabil,UGContaContabil)"
            viINSERTSELECT = viINSERTSELECT & " SELECT M1.CdItem, "
            viINSERTSELECT = viINSERTSELECT & "        M1.CdClasseReduzido, "
            viINSERTSELECT = viINSERTSELECT & "        DC.CODIGO_CLASSIFICACAO, "
            viINSERTSELECT = viINSERTSELECT & "        DC.DESCRICAO_CLASSIFICACAO, "
            viINSERTSELECT = viINSERTSELECT & "        DC.CODIGO_CONTA_CONTABIL, "
            viINSERTSELECT = viINSERTSELECT & "        DC.CODIGO_NIVEL_CONTABIL,"
            viINSERTSELECT = viINSERTSELECT & "        DC.DESCRICAO_CONTA_CONTABIL,"
            viINSERTSELECT = viINSERTSELECT & "        DC.UG_CONTA_CONTABIL"
            viINSERTSELECT = viINSERTSELECT & " FROM MOVIMENTOCLASSIFICACAO M1"
            ' The item join is conditional. Without a built item table, the snapshot covers all
            ' items that pass the filters below rather than failing on an empty table name.
            If glfTABELA_ITEM <> "" Then
                viINSERTSELECT = viINSERTSELECT & "   INNER JOIN " & glfTABELA_ITEM & " I ON I.CDITEM = M1.CDITEM"
            End If
            ' LEFT JOIN, so an item whose classification has no account mapping still gets a row,
            ' with null code, description and account columns.
            viINSERTSELECT = viINSERTSELECT & " LEFT JOIN DATAVIEW_CLASS_CONTA_CONTABIL DC"
            viINSERTSELECT = viINSERTSELECT & "    ON DC.CODIGO_CLASSIFICACAO_RED = M1.cdClasseReduzido"
            ' The account mapping is matched on the calendar year of the reference date. It is
            ' also matched on the classification vigência valid on that date, taken from the same
            ' rule as MontaTabelaClassificacao.
            viINSERTSELECT = viINSERTSELECT & "   AND DC.ANO = " & Year(glfDtMovimento)
            viINSERTSELECT = viINSERTSELECT & "   AND DC.DATA_VIGENCIA_CLASSIFICACAO = (SELECT MAX(DTVIGENCIA)"
            viINSERTSELECT = viINSERTSELECT & "                                            FROM CLASSIFICACAO"
            viINSERTSELECT = viINSERTSELECT & "                                           WHERE CdClasseReduzido = M1.CdClasseReduzido"
            viINSERTSELECT = viINSERTSELECT & "                                             AND DtVigencia <= " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & ")"
            viINSERTSELECT = viINSERTSELECT & " WHERE "
            ' The row finally kept must itself be non-reversed.
            viINSERTSELECT = viINSERTSELECT & "   M1.InEstorno = 0"
            If glfCdItem <> 0 Then
                viINSERTSELECT = viINSERTSELECT & " AND M1.CdItem = " & glfCdItem
            End If
            ' The classification filter applies to the kept row. An item currently classified
            ' elsewhere is excluded even if it once had this classification.
            If glfCdClasseRed <> 0 Then
                viINSERTSELECT = viINSERTSELECT & " AND M1.CdClasseReduzido = " & glfCdClasseRed
            End If
            ' Picks, per item, the latest movement date not after the reference date and then the
            ' highest ChMovimento on that day. Example: keys 10 and 12 on day D1 and key 15 on a
            ' day after the reference date make key 12 the current classification.
            viINSERTSELECT = viINSERTSELECT & " AND M1.ChMovimento = (SELECT MAX(CHMOVIMENTO) FROM MOVIMENTOCLASSIFICACAO M2 "
            viINSERTSELECT = viINSERTSELECT & "                         Where M2.CdItem = M1.CdItem "
            viINSERTSELECT = viINSERTSELECT & "                           AND (M2.InEstorno = 0 or (M2.inEstorno = -1 and M2.DtMovimento >" & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & ")) "
            viINSERTSELECT = viINSERTSELECT & "                           AND  M2.DtMovimento = (SELECT MAX(DTMOVIMENTO) FROM MOVIMENTOCLASSIFICACAO M3 "
            viINSERTSELECT = viINSERTSELECT & "                                                    Where M3.CdItem = M2.CdItem "
            viINSERTSELECT = viINSERTSELECT & "                                                      AND (M3.InEstorno = 0 or (M3.InEstorno = -1 and M3.DtMovimento >" & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & ")) "
            viINSERTSELECT = viINSERTSELECT & "                                                      AND  M3.DtMovimento <= " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & ")) "
            ' Single-column index on cdItem carrying CdClasseReduzido, created in the same batch
            ' as the insert.
            viINSERTSELECT = viINSERTSELECT & " CREATE NONCLUSTERED INDEX [IX_" & glfTABELA_MOV_CLASS & "] ON [dbo].[" & glfTABELA_MOV_CLASS & "] ([cdItem]) INCLUDE ([CdClasseReduzido])"

            MontaTabelaMovClass = supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Builds the location of each item on the reference date, including its management unit.
    ''' MontaTabelaItem joins this table, so this builder has to run before it, and the location,
    ''' unit and item filters set here also decide which items the item table can hold.
    ''' </summary>
    Public Function MontaTabelaMovLocal() As Boolean

        Dim viINSERTSELECT As String = ""

        On Error GoTo TrataErro

        MontaTabelaMovLocal = False

        If Not glfDsProcesso Is Nothing Then
            If glfMensagemPadrao <> Nothing Then
                glfDsProcesso.Caption = glfMensagemPadrao
            Else
                glfDsProcesso.Caption = "Obtendo dados de Movimento de Alteração de Localização"
            End If
        End If

        DoEvents6()

        ' The name must be stored before MontaTabelaItem runs, because that builder reads the
        ' field directly.
        glfTABELA_MOV_LOCAL = RetornaNomeTabelaTemporaria("TABELA_MOV_LOCAL")

        viINSERTSELECT = Nothing
        viINSERTSELECT = viINSERTSELECT & " CREATE TABLE " & glfTABELA_MOV_LOCAL & "("
        viINSERTSELECT = viINSERTSELECT & "    cdItem INT ,"
        viINSERTSELECT = viINSERTSELECT & "    cdLocalAtual INT,"
        viINSERTSELECT = viINSERTSELECT & "    cdLocalizacao VARCHAR(12),"
        viINSERTSELECT = viINSERTSELECT & "    dsLocalizacao VARCHAR(40),"
        viINSERTSELECT = viINSERTSELECT & "    cdUnidadeGestora SMALLINT)"

        viINSERTSELECT = viINSERTSELECT & " INSERT INTO " & glfTABELA_MOV_LOCAL & " (cdItem, cdLocalAtual, cdLocalizacao, dsLocalizacao, cdUnidadeGestora )"

        ' Reads from a view of location movements that already carries the location code,
        ' description and management unit per movement.
        viINSERTSELECT = viINSERTSELECT & " SELECT M1.CdItem, cdLocalAtual, cdLocalizacao, dsLocalizacao, cdUnidadeGestora FROM DATAVIEW_MOVIMENTO_LOCALIZACAO M1"
        viINSERTSELECT = viINSERTSELECT & "  WHERE chMovimento = (SELECT MAX(CHMOVIMENTO)"
        viINSERTSELECT = viINSERTSELECT & "                        FROM DATAVIEW_movimento_localizacao M2"
        viINSERTSELECT = viINSERTSELECT & "                       Where M2.CdItem = M1.CdItem"
        viINSERTSELECT = viINSERTSELECT & "                         AND M2.dtMovimento = (SELECT MAX(DTMOVIMENTO)"
        viINSERTSELECT = viINSERTSELECT & "                                                 FROM DATAVIEW_movimento_localizacao M3"
        viINSERTSELECT = viINSERTSELECT & "                                                Where M3.CdItem = M2.CdItem"
        ' The closing parenthesis here ends only the innermost date subquery. The filters appended
        ' next therefore land inside the correlated chMovimento subquery. Because they reference
        ' M1, a non-matching M1 row makes that subquery return null, and chMovimento = null never
        ' holds, so the row is dropped.
        viINSERTSELECT = viINSERTSELECT & "                                                  AND M3.DtMovimento <=" & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & ")"
        ' Unit filter: only items whose chosen location row belongs to this unit stay.
        If glfCdUnidadeGestora <> -1 Then
            viINSERTSELECT = viINSERTSELECT & " AND M1.cdUnidadeGestora = " & glfCdUnidadeGestora
        End If
        If glfCdItem <> 0 Then
            viINSERTSELECT = viINSERTSELECT & " AND m1.CdItem = " & glfCdItem
        End If
        ' Location filter compared with the current location code of the chosen row, so items that
        ' merely passed through this location earlier are excluded.
        If glfCdLocalRed <> 0 Then
            viINSERTSELECT = viINSERTSELECT & " AND m1.CdLocalAtual = " & glfCdLocalRed
        End If
        ' Closes the correlated subquery opened by "chMovimento = (".
        viINSERTSELECT = viINSERTSELECT & ")"


        ' Stops with False if the table could not be built, so no index is attempted on a missing
        ' table.
        If Not supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing) Then Exit Function

        ' The index on (cdItem, cdUnidadeGestora) matches the join and the unit filter used by
        ' MontaTabelaItem.
        viINSERTSELECT = Nothing
        viINSERTSELECT = viINSERTSELECT & " CREATE NONCLUSTERED INDEX [IX_" & glfTABELA_MOV_LOCAL & "]"
        viINSERTSELECT = viINSERTSELECT & " ON [dbo].[" & glfTABELA_MOV_LOCAL & "] ([cdItem],[cdUnidadeGestora])"
        viINSERTSELECT = viINSERTSELECT & " INCLUDE ([cdLocalAtual],[cdLocalizacao],[dsLocalizacao])"

        MontaTabelaMovLocal = supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing)

        Exit Function
TrataErro:
        supTrataErro(Err, Nothing)
        Resume
    End Function

    ''' <summary>
    ''' Builds the list of items with a write-off in effect on the reference date, together with the
    ''' date of the chosen write-off movement. The item join is only added when the item table
    ''' already exists.
    ''' </summary>
    Public Function MontaTabelaMovBaixa() As Boolean
        MontaTabelaMovBaixa = False
        Try
            If Not glfDsProcesso Is Nothing Then
                If glfMensagemPadrao <> Nothing Then
                    glfDsProcesso.Caption = glfMensagemPadrao
                Else
                    glfDsProcesso.Caption = "Obtendo dados de Movimentos de Baixa"
                End If
            End If

            DoEvents6()

            glfTABELA_MOV_BAIXA = RetornaNomeTabelaTemporaria("TABELA_MOV_BAIXA")

            Dim viINSERTSELECT As String = Nothing
            viINSERTSELECT = viINSERTSELECT & " CREATE TABLE " & glfTABELA_MOV_BAIXA & "("
            viINSERTSELECT = viINSERTSELECT & "    cdItem INT ,"
            viINSERTSELECT = viINSERTSELECT & "    dtMovimento SMALLDATETIME)"
            viINSERTSELECT = viINSERTSELECT & " INSERT INTO " & glfTABELA_MOV_BAIXA & " (cdItem, dtMovimento)"
            viINSERTSELECT = viINSERTSELECT & " SELECT M1.CdItem, DTMOVIMENTO FROM DATAVIEW_MOVIMENTO_BAIXA M1"
            ' Without a built item table, this builder scans all items instead of failing.
            If glfTABELA_ITEM <> "" Then
                viINSERTSELECT = viINSERTSELECT & "   INNER JOIN " & glfTABELA_ITEM & " I ON I.CDITEM = M1.CDITEM"
            End If

            viINSERTSELECT = viINSERTSELECT & "  WHERE "
            ' The row kept must be non-reversed. An item whose latest write-off by the reference
            ' date is reversed drops out, and so counts as not written off.
            viINSERTSELECT = viINSERTSELECT & "    M1.InEstorno = 0"
            If glfCdItem <> 0 Then
                viINSERTSELECT = viINSERTSELECT & " AND M1.CdItem = " & glfCdItem
            End If
            ' Per item, it selects the latest date not after the reference date and then the
            ' highest chMovimento on that date. The result is at most one write-off row per item.
            viINSERTSELECT = viINSERTSELECT & " AND chMovimento = (SELECT MAX(CHMOVIMENTO)"
            viINSERTSELECT = viINSERTSELECT & "                FROM DATAVIEW_movimentO_BAIXA M2"
            viINSERTSELECT = viINSERTSELECT & "                Where M2.CdItem = M1.CdItem"
            viINSERTSELECT = viINSERTSELECT & "                   AND (M2.InEstorno = 0 or (m2.inEstorno = -1 and m2.DtMovimento >" & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & "))"
            viINSERTSELECT = viINSERTSELECT & "                   AND M2.dtMovimento = (SELECT MAX(DTMOVIMENTO)"
            viINSERTSELECT = viINSERTSELECT & "                                     FROM DATAVIEW_movimentO_BAIXA M3"
            viINSERTSELECT = viINSERTSELECT & "                                     Where M3.CdItem = M2.CdItem"
            viINSERTSELECT = viINSERTSELECT & "                                     AND (M3.InEstorno = 0 or (M3.inEstorno = -1 and M3.DtMovimento >" & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & "))"
            viINSERTSELECT = viINSERTSELECT & "                                     AND M3.DtMovimento <=" & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & "))"

            MontaTabelaMovBaixa = supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Builds the depreciable flag per item as of the reference date, from the latest flag movement
    ''' and the highest key on that day. The item table must already exist.
    ''' </summary>
    Public Function MontaTabelaMovInDeprec() As Boolean
        MontaTabelaMovInDeprec = False
        Try
            If Not glfDsProcesso Is Nothing Then
                If glfMensagemPadrao <> Nothing Then
                    glfDsProcesso.Caption = glfMensagemPadrao
                Else
                    glfDsProcesso.Caption = "Obtendo dados de Movimentos de Item Depreciável"
                End If
            End If

            DoEvents6()

            glfTABELA_MOV_IN_DEPREC = RetornaNomeTabelaTemporaria("TABELA_MOV_IN_DEPREC")

            Dim viINSERTSELECT As String = Nothing
            viINSERTSELECT = viINSERTSELECT & " CREATE TABLE " & glfTABELA_MOV_IN_DEPREC & "("
            viINSERTSELECT = viINSERTSELECT & "   cdItem INT," & vbCrLf
            viINSERTSELECT = viINSERTSELECT & "   inDepreciavel SMALLINT)"
            viINSERTSELECT = viINSERTSELECT & " INSERT INTO " & glfTABELA_MOV_IN_DEPREC & " (cdItem,inDepreciavel)"
            viINSERTSELECT = viINSERTSELECT & " SELECT M1.CdItem, InDepreciavel FROM MovimentoInDepreciavel M1"
            ' Unconditional join, so this builder needs MontaTabelaItem to have run; otherwise the
            ' SQL names no table.
            viINSERTSELECT = viINSERTSELECT & "   INNER JOIN " & glfTABELA_ITEM & " I ON I.CDITEM = M1.CDITEM"
            viINSERTSELECT = viINSERTSELECT & "  WHERE "
            viINSERTSELECT = viINSERTSELECT & "    chMovimento = (SELECT MAX(CHMOVIMENTO)"
            viINSERTSELECT = viINSERTSELECT & "                     FROM MovimentoInDepreciavel M2"
            viINSERTSELECT = viINSERTSELECT & "                     Where M2.CDItem = M1.CDItem"
            viINSERTSELECT = viINSERTSELECT & "                     AND M2.dtMovimento = (SELECT MAX(DTMOVIMENTO)"
            viINSERTSELECT = viINSERTSELECT & "                                             FROM MovimentoInDepreciavel M3"
            viINSERTSELECT = viINSERTSELECT & "                                             Where m3.CDItem = M2.CDItem"
            viINSERTSELECT = viINSERTSELECT & "                                             AND m3.dtMovimento <= " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & "))"
            ' Item filter appended after the subquery closes, restricting the outer rows.
            If glfCdItem <> 0 Then
                viINSERTSELECT = viINSERTSELECT & " AND M1.CdItem = " & glfCdItem
            End If
            ' The index statement is appended directly after the closing parenthesis, in the same
            ' batch, so it runs only as part of this one submission.
            viINSERTSELECT = viINSERTSELECT & "CREATE NONCLUSTERED INDEX [IX_" & glfTABELA_MOV_IN_DEPREC & "] ON [dbo].[" & glfTABELA_MOV_IN_DEPREC & "] ([cdItem]) INCLUDE ([inDepreciavel])"

            MontaTabelaMovInDeprec = supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Builds the depreciation method per item on the reference date, with its description from the
    ''' method catalogue. It needs the item table to exist.
    ''' </summary>
    Public Function MontaTabelaMovMetDeprec() As Boolean

        MontaTabelaMovMetDeprec = False

        Try
            If Not glfDsProcesso Is Nothing Then
                If glfMensagemPadrao <> Nothing Then
                    glfDsProcesso.Caption = glfMensagemPadrao
                Else
                    glfDsProcesso.Caption = "Obtendo dados de Movimentos de Método de Depreciação"
                End If
            End If

            DoEvents6()

            glfTABELA_MOV_MET_DEPREC = RetornaNomeTabelaTemporaria("TABELA_MOV_MET_DEPREC")

            Dim viINSERTSELECT As String = Nothing
            viINSERTSELECT = viINSERTSELECT & " CREATE TABLE " & glfTABELA_MOV_MET_DEPREC & "("
            viINSERTSELECT = viINSERTSELECT & "   cdItem INT," & vbCrLf
            viINSERTSELECT = viINSERTSELECT & "   cdMetodoDepreciacao SMALLINT,"
            viINSERTSELECT = viINSERTSELECT & "   dsMetodoDepreciacao VARCHAR(30))"

            viINSERTSELECT = viINSERTSELECT & " INSERT INTO " & glfTABELA_MOV_MET_DEPREC & " (cdItem,cdMetodoDepreciacao,dsMetodoDepreciacao)"
            viINSERTSELECT = viINSERTSELECT & "   SELECT M1.CdItem, M1.CdMetodoDepreciacao, MetodoDepreciacao.DsMetodoDepreciacao FROM MovimentoMetodoDepreciacao M1"
            viINSERTSELECT = viINSERTSELECT & "     INNER JOIN " & glfTABELA_ITEM & " I ON I.CDITEM = M1.CDITEM "
            ' Inner join with the method catalogue, so a movement pointing to a method code absent
            ' from the catalogue gives no row.
            viINSERTSELECT = viINSERTSELECT & "     INNER JOIN MetodoDepreciacao ON MetodoDepreciacao.CdMetodoDepreciacao = M1.CdMetodoDepreciacao"
            ' The latest-movement condition sits in the ON clause of the catalogue join rather
            ' than in a WHERE. With inner joins this filters the same rows, keeping one movement
            ' per item: the latest date not after the reference date, then the highest key.
            viINSERTSELECT = viINSERTSELECT & "       AND chMovimento = (SELECT MAX(CHMOVIMENTO) FROM MovimentoMetodoDepreciacao M2"
            viINSERTSELECT = viINSERTSELECT & "                            Where M2.CDItem = M1.CDItem"
            viINSERTSELECT = viINSERTSELECT & "                              AND M2.dtMovimento = (SELECT MAX(DTMOVIMENTO) FROM MovimentoMetodoDepreciacao M3"
            viINSERTSELECT = viINSERTSELECT & "                                                      Where M3.CDItem = M2.CDItem"
            viINSERTSELECT = viINSERTSELECT & "                                                      AND M3.dtMovimento <= " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & "))"

            ' The item filter is appended to the same ON clause, since no WHERE keyword was
            ' written.
            If glfCdItem <> 0 Then
                viINSERTSELECT = viINSERTSELECT & " AND M1.CdItem = " & glfCdItem
            End If

            ' If the data batch fails, the function returns False without trying the index.
            If Not supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing) Then Exit Function

            viINSERTSELECT = Nothing
            viINSERTSELECT = viINSERTSELECT & " CREATE NONCLUSTERED INDEX [IX_" & glfTABELA_MOV_MET_DEPREC & "]"
            viINSERTSELECT = viINSERTSELECT & " ON [dbo].[" & glfTABELA_MOV_MET_DEPREC & "] ([cdItem])"
            viINSERTSELECT = viINSERTSELECT & " INCLUDE ([cdMetodoDepreciacao],[dsMetodoDepreciacao])"

            MontaTabelaMovMetDeprec = supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Builds the useful life per item as of the reference date, with the usual rule of latest date
    ''' and then highest key on that date. VidaUtil is stored as MONEY, so fractional values
    ''' survive. The item table must exist first.
    ''' </summary>
    Public Function MontaTabelaMovVidaUtil() As Boolean
        MontaTabelaMovVidaUtil = False
        Try
            If Not glfDsProcesso Is Nothing Then
                If glfMensagemPadrao <> Nothing Then
                    glfDsProcesso.Caption = glfMensagemPadrao
                Else
                    glfDsProcesso.Caption = "Obtendo dados de Movimentos de Vida Útil"
                End If
            End If

            DoEvents6()

            glfTABELA_MOV_VIDA_UTIL = RetornaNomeTabelaTemporaria("TABELA_MOV_VIDA_UTIL")

            Dim viINSERTSELECT As String = Nothing
            viINSERTSELECT = viINSERTSELECT & " CREATE TABLE " & glfTABELA_MOV_VIDA_UTIL & "("
            viINSERTSELECT = viINSERTSELECT & "   CdItem INT," & vbCrLf
            viINSERTSELECT = viINSERTSELECT & "   VidaUtil MONEY)"

            viINSERTSELECT = viINSERTSELECT & " INSERT INTO " & glfTABELA_MOV_VIDA_UTIL & " (cdItem,VidaUtil)"
            viINSERTSELECT = viINSERTSELECT & " SELECT M1.CdItem, VidaUtil FROM MovimentoVidaUtil M1"
            viINSERTSELECT = viINSERTSELECT & "   INNER JOIN " & glfTABELA_ITEM & " I ON I.CDITEM  = M1.CDITEM"
            viINSERTSELECT = viINSERTSELECT & "   WHERE "
            viINSERTSELECT = viINSERTSELECT & "     chMovimento = (SELECT MAX(CHMOVIMENTO)"
            viINSERTSELECT = viINSERTSELECT & "                   FROM MovimentoVidaUtil M2"
            viINSERTSELECT = viINSERTSELECT & "                  Where M2.CDItem = M1.CDItem"
            viINSERTSELECT = viINSERTSELECT & "                   AND M2.dtMovimento = (SELECT MAX(DTMOVIMENTO)"
            viINSERTSELECT = viINSERTSELECT & "                                    FROM MovimentoVidaUtil M3"
            viINSERTSELECT = viINSERTSELECT & "                                    Where m3.CDItem = M2.CDItem"
            viINSERTSELECT = viINSERTSELECT & "                                    AND m3.dtMovimento <= " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & "))"
            If glfCdItem <> 0 Then
                viINSERTSELECT = viINSERTSELECT & " AND M1.CdItem = " & glfCdItem
            End If

            ' Stops with False if the insert batch failed.
            If Not supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing) Then Exit Function

            viINSERTSELECT = Nothing
            ' The index name here is the bare table name, without the IX_ prefix used elsewhere.
            ' It is still unique per run because the table name is.
            viINSERTSELECT = viINSERTSELECT & " CREATE NONCLUSTERED INDEX [" & glfTABELA_MOV_VIDA_UTIL & "]"
            viINSERTSELECT = viINSERTSELECT & " ON [dbo].[" & glfTABELA_MOV_VIDA_UTIL & "] ([CdItem])"
            viINSERTSELECT = viINSERTSELECT & " INCLUDE ([VidaUtil])"

            MontaTabelaMovVidaUtil = supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Builds the unit of measure per item on the reference date, using the latest date and then
    ''' the highest key on that day. It needs the item table, and it creates no index, so consumers
    ''' read this table unindexed.
    ''' </summary>
    Public Function MontaTabelaMovUnidadeMedida() As Boolean
        MontaTabelaMovUnidadeMedida = False
        Try
            If Not glfDsProcesso Is Nothing Then
                If glfMensagemPadrao <> Nothing Then
                    glfDsProcesso.Caption = glfMensagemPadrao
                Else
                    glfDsProcesso.Caption = "Obtendo dados de Movimentos de Unidade de Medida"
                End If
            End If

            DoEvents6()

            glfTABELA_MOV_UNIDADE_MEDIDA = RetornaNomeTabelaTemporaria("TABELA_MOV_UNIDADE_MEDIDA")

            Dim viINSERTSELECT As String = Nothing
            viINSERTSELECT = viINSERTSELECT & " CREATE TABLE " & glfTABELA_MOV_UNIDADE_MEDIDA & "("
            viINSERTSELECT = viINSERTSELECT & "   cdItem INT," & vbCrLf
            viINSERTSELECT = viINSERTSELECT & "   CdUnidadeMedida SMALLINT)"

            viINSERTSELECT = viINSERTSELECT & " INSERT INTO " & glfTABELA_MOV_UNIDADE_MEDIDA & " (cdItem,CdUnidadeMedida)"
            viINSERTSELECT = viINSERTSELECT & " SELECT M1.CdItem, CdUnidadeMedida FROM MovimentoUnidadeMedida M1"
            viINSERTSELECT = viINSERTSELECT & "   INNER JOIN " & glfTABELA_ITEM & " I ON I.CDITEM = M1.CDITEM"
            viINSERTSELECT = viINSERTSELECT & "  WHERE "
            viINSERTSELECT = viINSERTSELECT & "    chMovimento = (SELECT MAX(CHMOVIMENTO)"
            viINSERTSELECT = viINSERTSELECT & "                     FROM MovimentoUnidadeMedida M2"
            viINSERTSELECT = viINSERTSELECT & "                     Where M2.CDItem = M1.CDItem"
            viINSERTSELECT = viINSERTSELECT & "                     AND M2.dtMovimento = (SELECT MAX(DTMOVIMENTO)"
            viINSERTSELECT = viINSERTSELECT & "                                             FROM MovimentoUnidadeMedida M3"
            viINSERTSELECT = viINSERTSELECT & "                                             Where m3.CDItem = M2.CDItem"
            viINSERTSELECT = viINSERTSELECT & "                                             AND m3.dtMovimento <= " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & "))"
            ' Optional single-item filter on the outer rows.
            If glfCdItem <> 0 Then
                viINSERTSELECT = viINSERTSELECT & " AND M1.CdItem = " & glfCdItem
            End If

            MontaTabelaMovUnidadeMedida = supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Builds the accounting flag per item as of the reference date, with one row per item that has
    ''' such a movement by then. It needs the item table.
    ''' </summary>
    Public Function MontaTabelaMovInContabil() As Boolean
        MontaTabelaMovInContabil = False
        Try
            If Not glfDsProcesso Is Nothing Then
                If glfMensagemPadrao <> Nothing Then
                    glfDsProcesso.Caption = glfMensagemPadrao
                Else
                    glfDsProcesso.Caption = "Obtendo dados de Movimentos Item Contábil"
                End If
            End If

            DoEvents6()

            glfTABELA_MOV_IN_CONTABIL = RetornaNomeTabelaTemporaria("TABELA_MOV_IN_CONTABIL")

            Dim viINSERTSELECT As String = Nothing
            viINSERTSELECT = viINSERTSELECT & " CREATE TABLE " & glfTABELA_MOV_IN_CONTABIL & "("
            viINSERTSELECT = viINSERTSELECT & "   cdItem INT," & vbCrLf
            viINSERTSELECT = viINSERTSELECT & "   InContabil SMALLINT)"
            viINSERTSELECT = viINSERTSELECT & " INSERT INTO " & glfTABELA_MOV_IN_CONTABIL & " (cdItem,InContabil)"
            viINSERTSELECT = viINSERTSELECT & " SELECT M1.CdItem, InContabil FROM MovimentoInContabil M1"
            viINSERTSELECT = viINSERTSELECT & "   INNER JOIN " & glfTABELA_ITEM & " I ON I.CDITEM = M1.CDITEM"
            viINSERTSELECT = viINSERTSELECT & "  WHERE "
            viINSERTSELECT = viINSERTSELECT & "    chMovimento = (SELECT MAX(CHMOVIMENTO)"
            viINSERTSELECT = viINSERTSELECT & "                   FROM MovimentoInContabil M2"
            viINSERTSELECT = viINSERTSELECT & "                  Where M2.CDItem = M1.CDItem"
            viINSERTSELECT = viINSERTSELECT & "                   AND M2.dtMovimento = (SELECT MAX(DTMOVIMENTO)"
            viINSERTSELECT = viINSERTSELECT & "                                    FROM MovimentoInContabil M3"
            viINSERTSELECT = viINSERTSELECT & "                                    Where m3.CDItem = M2.CDItem"
            viINSERTSELECT = viINSERTSELECT & "                                    AND m3.dtMovimento <= " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & "))"
            If glfCdItem <> 0 Then
                viINSERTSELECT = viINSERTSELECT & " AND M1.CdItem = " & glfCdItem
            End If
            ' The index on cdItem carrying InContabil is created in the same batch as the insert.
            viINSERTSELECT = viINSERTSELECT & "CREATE NONCLUSTERED INDEX [IX_" & glfTABELA_MOV_IN_CONTABIL & "] ON [dbo].[" & glfTABELA_MOV_IN_CONTABIL & "] ([cdItem]) INCLUDE ([inContabil])"

            MontaTabelaMovInContabil = supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Builds the residual value per item on the reference date, taken from the latest movement by
    ''' date and then by key. It needs the item table.
    ''' </summary>
    Public Function MontaTabelaMovVlResidual() As Boolean

        MontaTabelaMovVlResidual = False

        Try
            If Not glfDsProcesso Is Nothing Then
                If glfMensagemPadrao <> Nothing Then
                    glfDsProcesso.Caption = glfMensagemPadrao
                Else
                    glfDsProcesso.Caption = "Obtendo dados de Movimentos Valor Residual"
                End If
            End If

            DoEvents6()

            glfTABELA_MOV_VL_RESIDUAL = RetornaNomeTabelaTemporaria("TABELA_MOV_VL_RESIDUAL")

            Dim viINSERTSELECT As String = Nothing
            viINSERTSELECT = viINSERTSELECT & " CREATE TABLE " & glfTABELA_MOV_VL_RESIDUAL & "("
            viINSERTSELECT = viINSERTSELECT & "   cdItem INT," & vbCrLf
            viINSERTSELECT = viINSERTSELECT & "   VlResidual MONEY)"

            viINSERTSELECT = viINSERTSELECT & " INSERT INTO " & glfTABELA_MOV_VL_RESIDUAL & " (cdItem,VlResidual)"
            viINSERTSELECT = viINSERTSELECT & " SELECT M1.CdItem, VlResidual FROM MovimentoVlResidual M1"
            viINSERTSELECT = viINSERTSELECT & "   INNER JOIN " & glfTABELA_ITEM & " I ON I.CDITEM = M1.CDITEM"
            viINSERTSELECT = viINSERTSELECT & "    WHERE "
            viINSERTSELECT = viINSERTSELECT & "    chMovimento = (SELECT MAX(CHMOVIMENTO)"
            viINSERTSELECT = viINSERTSELECT & "                     FROM MovimentoVlResidual M2"
            viINSERTSELECT = viINSERTSELECT & "                     Where M2.CDItem = M1.CDItem"
            viINSERTSELECT = viINSERTSELECT & "                     AND M2.dtMovimento = (SELECT MAX(DTMOVIMENTO)"
            viINSERTSELECT = viINSERTSELECT & "                                             FROM MovimentoVlResidual M3"
            viINSERTSELECT = viINSERTSELECT & "                                             Where m3.CDItem = M2.CDItem"
            viINSERTSELECT = viINSERTSELECT & "                                             AND m3.dtMovimento <= " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & "))"
            If glfCdItem <> 0 Then
                viINSERTSELECT = viINSERTSELECT & " AND M1.CdItem = " & glfCdItem
            End If

            ' The index step is skipped and False returned if the data batch failed.
            If Not supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing) Then Exit Function

            viINSERTSELECT = Nothing
            viINSERTSELECT = viINSERTSELECT & " CREATE NONCLUSTERED INDEX [IX_" & glfTABELA_MOV_VL_RESIDUAL & "]"
            viINSERTSELECT = viINSERTSELECT & " ON [dbo].[" & glfTABELA_MOV_VL_RESIDUAL & "] ([cdItem])"
            viINSERTSELECT = viINSERTSELECT & " INCLUDE ([VlResidual])"

            MontaTabelaMovVlResidual = supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Sums complementary values per item and per reference movement, counting every movement dated
    ''' on or before the reference date that had not yet been reversed by then. It needs the item
    ''' table and creates no index.
    ''' </summary>
    Public Function MontaTabelaMovVlCompReferencia() As Boolean
        MontaTabelaMovVlCompReferencia = False
        Try
            If Not glfDsProcesso Is Nothing Then
                If glfMensagemPadrao <> Nothing Then
                    glfDsProcesso.Caption = glfMensagemPadrao
                Else
                    glfDsProcesso.Caption = "Obtendo dados de Movimentos de Valor Complementar"
                End If
            End If

            DoEvents6()

            glfTABELA_MOV_VL_COMPLEMENTAR = RetornaNomeTabelaTemporaria("TABELA_MOV_VL_COMPLEMENTAR")

            Dim viINSERTSELECT As String = Nothing
            viINSERTSELECT = viINSERTSELECT & " CREATE TABLE " & glfTABELA_MOV_VL_COMPLEMENTAR & "("
            viINSERTSELECT = viINSERTSELECT & "   cdItem INT,"
            viINSERTSELECT = viINSERTSELECT & "   chMovimentoReferencia INT,"
            viINSERTSELECT = viINSERTSELECT & "   VlComplementar MONEY)"

            viINSERTSELECT = viINSERTSELECT & " INSERT INTO " & glfTABELA_MOV_VL_COMPLEMENTAR & " (cdItem,chMovimentoReferencia,VlComplementar)"
            viINSERTSELECT = viINSERTSELECT & " SELECT M1.CdItem, ChMovimentoReferencia,  SUM(VlComplementar) AS VLCOMPLEMENTAR"
            viINSERTSELECT = viINSERTSELECT & " From MovimentoVlComplementar M1"
            ' The date and reversal conditions are placed in the join's ON clause; with an inner
            ' join this filters rows the same way a WHERE would.
            viINSERTSELECT = viINSERTSELECT & "   INNER JOIN " & glfTABELA_ITEM & " I ON I.CDITEM = M1.CDITEM"
            ' A reversal only removes a row once its DtEstorno has passed. Example: values 100
            ' (never reversed), 40 (reversed after the reference date) and 30 (reversed before
            ' it), all dated by then, sum to 140.
            viINSERTSELECT = viINSERTSELECT & "    AND ((InEstorno = 0) OR (InEstorno = -1 AND DtEstorno > " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & "))"
            viINSERTSELECT = viINSERTSELECT & "    AND DtMovimento <= " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True)
            If glfCdItem <> 0 Then
                viINSERTSELECT = viINSERTSELECT & " AND M1.CdItem = " & glfCdItem
            End If
            ' Grouping by ChMovimentoReferencia keeps separate totals for each reference movement
            ' of the same item.
            viINSERTSELECT = viINSERTSELECT & " GROUP BY M1.CdItem, ChMovimentoReferencia"
            MontaTabelaMovVlCompReferencia = supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Same aggregation as MontaTabelaMovVlCompReferencia, applied to depreciation. It totals
    ''' VlDepreciacao per item and reference movement, counting rows dated on or before the
    ''' reference date that were not reversed by then.
    ''' </summary>
    Public Function MontaTabelaMovDepreciacaoReferencia() As Boolean
        MontaTabelaMovDepreciacaoReferencia = False
        Try
            If Not glfDsProcesso Is Nothing Then
                If glfMensagemPadrao <> Nothing Then
                    glfDsProcesso.Caption = glfMensagemPadrao
                Else
                    glfDsProcesso.Caption = "Obtendo dados de Movimentos de Depreciação"
                End If
            End If

            DoEvents6()

            glfTABELA_MOV_DEPRECIACAO = RetornaNomeTabelaTemporaria("TABELA_MOV_DEPRECIACAO")

            Dim viINSERTSELECT As String = Nothing
            viINSERTSELECT = viINSERTSELECT & " CREATE TABLE " & glfTABELA_MOV_DEPRECIACAO & "("
            viINSERTSELECT = viINSERTSELECT & "   cdItem INT,"
            viINSERTSELECT = viINSERTSELECT & "   chMovimentoReferencia INT,"
            viINSERTSELECT = viINSERTSELECT & "   VlDepreciacao MONEY)"

            viINSERTSELECT = viINSERTSELECT & " INSERT INTO " & glfTABELA_MOV_DEPRECIACAO & " (cdItem,chMovimentoReferencia,VlDepreciacao)"
            viINSERTSELECT = viINSERTSELECT & " SELECT M1.CdItem, ChMovimentoReferencia,  SUM(VlDepreciacao) AS VLDepreciacao"
            viINSERTSELECT = viINSERTSELECT & "   FROM MovimentoDepreciacao M1"
            viINSERTSELECT = viINSERTSELECT & "  INNER JOIN  " & glfTABELA_ITEM & " I ON I.CDITEM = M1.CDITEM"
            viINSERTSELECT = viINSERTSELECT & "  WHERE "
            ' A row reversed after the reference date still counts, because on the reference date
            ' it was in effect. A row reversed on or before that date is excluded.
            viINSERTSELECT = viINSERTSELECT & "    ((InEstorno = 0) OR (InEstorno = -1 AND DtEstorno > " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & "))"
            viINSERTSELECT = viINSERTSELECT & "    AND DtMovimento <= " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True)
            If glfCdItem <> 0 Then
                viINSERTSELECT = viINSERTSELECT & " AND M1.CdItem = " & glfCdItem
            End If
            ' One output row per (item, reference movement) pair. An item with depreciation
            ' against two reference movements gets two rows.
            viINSERTSELECT = viINSERTSELECT & " GROUP BY M1.CdItem, ChMovimentoReferencia"

            MontaTabelaMovDepreciacaoReferencia = supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Builds the current reference movement per item on the reference date, with its value to
    ''' revalue. The key of the chosen movement is later joined by MontaTabelaDeprecRealizadas and
    ''' MontaTabelaQuantProduzida, so this must run before them. It also needs the item table.
    ''' </summary>
    Public Function MontaTabelaMovReferencia() As Boolean
        MontaTabelaMovReferencia = False
        Try
            If Not glfDsProcesso Is Nothing Then
                If glfMensagemPadrao <> Nothing Then
                    glfDsProcesso.Caption = glfMensagemPadrao
                Else
                    glfDsProcesso.Caption = "Obtendo dados de Movimentos de Referência"
                End If
            End If

            DoEvents6()

            glfTABELA_MOV_REFERENCIA = RetornaNomeTabelaTemporaria("TABELA_MOV_REFERENCIA")

            Dim viINSERTSELECT As String = Nothing
            viINSERTSELECT = viINSERTSELECT & " CREATE TABLE " & glfTABELA_MOV_REFERENCIA & "("
            viINSERTSELECT = viINSERTSELECT & "    cdItem INT ,"
            viINSERTSELECT = viINSERTSELECT & "    chMovimento INT,"
            viINSERTSELECT = viINSERTSELECT & "    vlAReavaliar MONEY)"

            viINSERTSELECT = viINSERTSELECT & " INSERT INTO " & glfTABELA_MOV_REFERENCIA & " (cdItem, chMovimento,vlAReavaliar)"
            ' Unlike the write-off and classification builders, the outer row is not itself
            ' filtered on InEstorno; only the subqueries carry reversal conditions.
            viINSERTSELECT = viINSERTSELECT & " SELECT m1.cdItem, m1.chMovimento, m1.vlAReavaliar FROM DATAVIEW_MOVIMENTO_REFERENCIA M1"
            viINSERTSELECT = viINSERTSELECT & "   INNER JOIN " & glfTABELA_ITEM & " I ON I.CDITEM = M1.CDITEM"
            viINSERTSELECT = viINSERTSELECT & " WHERE "
            ' Per item, the latest date not after the reference date is chosen first, then the
            ' highest chMovimento on it. The result is at most one reference movement per item.
            viINSERTSELECT = viINSERTSELECT & "   chMovimento = (SELECT MAX(CHMOVIMENTO)"
            viINSERTSELECT = viINSERTSELECT & "                        FROM DATAVIEW_movimentO_REFERENCIA M2"
            viINSERTSELECT = viINSERTSELECT & "                       Where M2.CdItem = M1.CdItem"
            viINSERTSELECT = viINSERTSELECT & "                         AND (M2.InEstorno = 0 or (m2.inEstorno = -1 and m2.DtMovimento >" & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & "))"
            viINSERTSELECT = viINSERTSELECT & "                         AND M2.dtMovimento = (SELECT MAX(DTMOVIMENTO)"
            viINSERTSELECT = viINSERTSELECT & "                                                 FROM DATAVIEW_movimentO_REFERENCIA M3"
            viINSERTSELECT = viINSERTSELECT & "                                                Where M3.CdItem = M2.CdItem"
            viINSERTSELECT = viINSERTSELECT & "                                                  AND (M3.InEstorno = 0 or (M3.inEstorno = -1 and M3.DtMovimento >" & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & "))"
            viINSERTSELECT = viINSERTSELECT & "                                                  AND M3.DtMovimento <=" & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & "))"
            If glfCdItem <> 0 Then
                viINSERTSELECT = viINSERTSELECT & " AND M1.CdItem = " & glfCdItem
            End If
            ' The index is keyed on cdItem and carries chMovimento, which is the column the two
            ' aggregate builders join on.
            viINSERTSELECT = viINSERTSELECT & "CREATE NONCLUSTERED INDEX [IX_" & glfTABELA_MOV_REFERENCIA & "]" & "ON [dbo].[" & glfTABELA_MOV_REFERENCIA & "] ([cdItem]) INCLUDE ([chMovimento])"

            MontaTabelaMovReferencia = supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Lists items under a cession still open on the reference date, meaning the cession has no
    ''' return date or returns after that date. It reads no other temp table, so it can run at any
    ''' point.
    ''' </summary>
    Public Function MontaTabelaMovCedencia() As Boolean
        MontaTabelaMovCedencia = False
        Try
            If Not glfDsProcesso Is Nothing Then
                If glfMensagemPadrao <> Nothing Then
                    glfDsProcesso.Caption = glfMensagemPadrao
                Else
                    glfDsProcesso.Caption = "Obtendo dados de Movimentos de Cedência"
                End If
            End If

            DoEvents6()

            glfTABELA_MOV_CEDENCIA = RetornaNomeTabelaTemporaria("TABELA_MOV_CEDENCIA")

            Dim viINSERTSELECT As String = Nothing
            viINSERTSELECT = viINSERTSELECT & " CREATE TABLE " & glfTABELA_MOV_CEDENCIA & "(cdItem INT)"

            viINSERTSELECT = viINSERTSELECT & " INSERT INTO " & glfTABELA_MOV_CEDENCIA & " (cdItem)"
            ' DISTINCT leaves one row per item even when several cessions are open. The filter
            ' only looks at the return date.
            viINSERTSELECT = viINSERTSELECT & " SELECT DISTINCT cdItem FROM MovimentoCedencia"
            viINSERTSELECT = viINSERTSELECT & "  WHERE (dtDevolucao IS NULL OR dtDevolucao > " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & ")"
            If glfCdItem <> 0 Then
                viINSERTSELECT = viINSERTSELECT & " AND CdItem = " & glfCdItem
            End If

            MontaTabelaMovCedencia = supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Lists items with a conference still open on the reference date, meaning it has no conference
    ''' date or a date after the reference date. It is independent of the other temp tables.
    ''' </summary>
    Public Function MontaTabelaMovConferencia() As Boolean
        MontaTabelaMovConferencia = False
        Try
            If Not glfDsProcesso Is Nothing Then
                If glfMensagemPadrao <> Nothing Then
                    glfDsProcesso.Caption = glfMensagemPadrao
                Else
                    glfDsProcesso.Caption = "Obtendo dados de Movimentos de Conferência"
                End If
            End If

            DoEvents6()

            glfTABELA_MOV_CONFERENCIA = RetornaNomeTabelaTemporaria("TABELA_MOV_CONFERENCIA")

            Dim viINSERTSELECT As String = Nothing
            viINSERTSELECT = viINSERTSELECT & " CREATE TABLE " & glfTABELA_MOV_CONFERENCIA & "(cdItem INT)"

            viINSERTSELECT = viINSERTSELECT & " INSERT INTO " & glfTABELA_MOV_CONFERENCIA & " (cdItem)"
            viINSERTSELECT = viINSERTSELECT & " SELECT DISTINCT cdItem FROM MOVIMENTOCONFERENCIA"
            ' DISTINCT collapses several pending conferences of the same item into one row.
            viINSERTSELECT = viINSERTSELECT & "  WHERE (dtConferencia IS NULL OR dtConferencia > " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & ")"
            If glfCdItem <> 0 Then
                viINSERTSELECT = viINSERTSELECT & " AND CdItem = " & glfCdItem
            End If

            MontaTabelaMovConferencia = supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Lists items under a lease not yet returned on the reference date, built the same way as the
    ''' cession list. It is independent of the other builders.
    ''' </summary>
    Public Function MontaTabelaMovLocacao() As Boolean
        MontaTabelaMovLocacao = False
        Try
            If Not glfDsProcesso Is Nothing Then
                If glfMensagemPadrao <> Nothing Then
                    glfDsProcesso.Caption = glfMensagemPadrao
                Else
                    glfDsProcesso.Caption = "Obtendo dados de Movimentos de Locação"
                End If
            End If

            DoEvents6()

            glfTABELA_MOV_LOCACAO = RetornaNomeTabelaTemporaria("TABELA_MOV_LOCACAO")

            Dim viINSERTSELECT As String = Nothing
            viINSERTSELECT = viINSERTSELECT & " CREATE TABLE " & glfTABELA_MOV_LOCACAO & "(cdItem INT)"

            viINSERTSELECT = viINSERTSELECT & " INSERT INTO " & glfTABELA_MOV_LOCACAO & " (cdItem)"
            viINSERTSELECT = viINSERTSELECT & " SELECT DISTINCT cdItem FROM MovimentoLocacao"
            viINSERTSELECT = viINSERTSELECT & "  WHERE (dtDevolucao IS NULL OR dtDevolucao > " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & ")"
            If glfCdItem <> 0 Then
                viINSERTSELECT = viINSERTSELECT & " AND CdItem = " & glfCdItem
            End If

            MontaTabelaMovLocacao = supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function


    ''' <summary>
    ''' Lists items belonging to an inventory still open on the reference date, meaning the
    ''' inventory has no end date or ends after it. It is independent of the other temp tables.
    ''' </summary>
    Public Function MontaTabelaMovInventario() As Boolean
        MontaTabelaMovInventario = False
        Try
            If Not glfDsProcesso Is Nothing Then
                If glfMensagemPadrao <> Nothing Then
                    glfDsProcesso.Caption = glfMensagemPadrao
                Else
                    glfDsProcesso.Caption = "Obtendo dados de Movimentos de Inventário"
                End If
            End If

            DoEvents6()

            glfTABELA_MOV_INVENTARIO = RetornaNomeTabelaTemporaria("TABELA_MOV_INVENTARIO")

            Dim viINSERTSELECT As String = Nothing
            viINSERTSELECT = viINSERTSELECT & " CREATE TABLE " & glfTABELA_MOV_INVENTARIO & "(cdItem INT)"

            viINSERTSELECT = viINSERTSELECT & " INSERT INTO " & glfTABELA_MOV_INVENTARIO & " (cdItem)"
            ' The inner join takes items from each inventory's item list, and DISTINCT removes
            ' repeats across inventories.
            viINSERTSELECT = viINSERTSELECT & " SELECT DISTINCT cdItem FROM Inventario I INNER JOIN InventarioItem II ON II.cdInventario = I.cdInventario"
            viINSERTSELECT = viINSERTSELECT & " WHERE (I.dtFim IS NULL OR I.dtFim > " & fugAjustaCampoSQL(glfDtMovimento, enuContainerDataType.Data, True) & ")"
            If glfCdItem <> 0 Then
                viINSERTSELECT = viINSERTSELECT & " AND CdItem = " & glfCdItem
            End If

            MontaTabelaMovInventario = supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Counts non-reversed depreciation rows per item that belong to the item's current reference
    ''' movement. MontaTabelaMovReferencia must have run, because its table is joined here.
    ''' </summary>
    Public Function MontaTabelaDeprecRealizadas() As Boolean
        MontaTabelaDeprecRealizadas = False
        Try
            If Not glfDsProcesso Is Nothing Then
                If glfMensagemPadrao <> Nothing Then
                    glfDsProcesso.Caption = glfMensagemPadrao
                Else
                    glfDsProcesso.Caption = "Obtendo dados de Movimentos de Depreciação"
                End If
            End If

            DoEvents6()

            glfTABELA_DEPREC_REALIZADAS = RetornaNomeTabelaTemporaria("TABELA_DEPREC_REALIZADAS")

            Dim viINSERTSELECT As String = Nothing
            viINSERTSELECT = viINSERTSELECT & " CREATE TABLE " & glfTABELA_DEPREC_REALIZADAS & "(cdItem INT, qtRegistros INT, chMovimentoReferencia INT)"

            viINSERTSELECT = viINSERTSELECT & " INSERT INTO " & glfTABELA_DEPREC_REALIZADAS & " (cdItem, qtRegistros, chMovimentoReferencia )"
            viINSERTSELECT = viINSERTSELECT & " SELECT MD.cdItem, COUNT(MD.cditem) as qtRegistros, chMovimentoReferencia "
            viINSERTSELECT = viINSERTSELECT & "   FROM MOVIMENTODEPRECIACAO MD "
            ' Joining on both item and movement key keeps only depreciation rows attached to the
            ' reference movement chosen for that item. Rows tied to older reference movements are
            ' not counted.
            viINSERTSELECT = viINSERTSELECT & "  INNER JOIN " & glfTABELA_MOV_REFERENCIA & " MR "
            viINSERTSELECT = viINSERTSELECT & "     ON MR.cdItem = MD.cdItem "
            viINSERTSELECT = viINSERTSELECT & "    AND MR.chMovimento = MD.chMovimentoReferencia "
            ' No date limit appears in this query; the reference date reaches it only through the
            ' choice of reference movement.
            viINSERTSELECT = viINSERTSELECT & "  WHERE inEstorno = 0"
            If glfCdItem <> 0 Then
                viINSERTSELECT = viINSERTSELECT & " AND MD.CdItem = " & glfCdItem
            End If
            ' Example: three non-reversed depreciation rows pointing to the item's current
            ' reference movement give qtRegistros 3.
            viINSERTSELECT = viINSERTSELECT & "  GROUP BY MD.cdItem, chMovimentoReferencia "

            MontaTabelaDeprecRealizadas = supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Totals the produced quantity from non-reversed depreciation rows of each item's current
    ''' reference movement. It depends on MontaTabelaMovReferencia as the depreciation count does,
    ''' and stores the total as MONEY.
    ''' </summary>
    Public Function MontaTabelaQuantProduzida() As Boolean
        MontaTabelaQuantProduzida = False
        Try
            If Not glfDsProcesso Is Nothing Then
                If glfMensagemPadrao <> Nothing Then
                    glfDsProcesso.Caption = glfMensagemPadrao
                Else
                    glfDsProcesso.Caption = "Obtendo dados de Movimentos de Quantidade Produzida"
                End If
            End If

            DoEvents6()

            glfTABELA_QUANT_PRODUZIDA = RetornaNomeTabelaTemporaria("TABELA_QUANT_PRODUZIDA")

            Dim viINSERTSELECT As String = Nothing
            viINSERTSELECT = viINSERTSELECT & " CREATE TABLE " & glfTABELA_QUANT_PRODUZIDA & "(cdItem INT, qtProduzida MONEY, chMovimentoReferencia INT)"

            viINSERTSELECT = viINSERTSELECT & " INSERT INTO " & glfTABELA_QUANT_PRODUZIDA & " (cdItem, qtProduzida, chMovimentoReferencia )"
            ' SUM over the rows that pass the join. Example: quantities 10, 15 and 5 on the
            ' current reference movement give qtProduzida 30.
            viINSERTSELECT = viINSERTSELECT & " SELECT MD.cdItem, SUM(MD.qtProduzida) as qtProduzida, chMovimentoReferencia "
            viINSERTSELECT = viINSERTSELECT & "   FROM MOVIMENTODEPRECIACAO MD "
            viINSERTSELECT = viINSERTSELECT & "  INNER JOIN " & glfTABELA_MOV_REFERENCIA & " MR "
            viINSERTSELECT = viINSERTSELECT & "     ON MR.cdItem = MD.cdItem "
            viINSERTSELECT = viINSERTSELECT & "    AND MR.chMovimento = MD.chMovimentoReferencia "
            viINSERTSELECT = viINSERTSELECT & "  WHERE inEstorno = 0"
            If glfCdItem <> 0 Then
                viINSERTSELECT = viINSERTSELECT & " AND MD.CdItem = " & glfCdItem
            End If
            viINSERTSELECT = viINSERTSELECT & "  GROUP BY MD.cdItem, chMovimentoReferencia "

            MontaTabelaQuantProduzida = supExecutaSQL(viINSERTSELECT, paRetorno.ConsultaRapida, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Lists items whose liquidation movements match an integration-status row in another database
    ''' where NrSequenciaSistema is 0. Each row carries the commitment number and a fixed reason
    ''' text. parNomeBancoCP is pasted as the database name in a three-part name. This query applies
    ''' neither the item filter nor the reference date.
    ''' </summary>
    Public Function MontaTabelaItensEmpenhoLiquidar(ByVal parNomeBancoCP As String) As Boolean
        MontaTabelaItensEmpenhoLiquidar = False

        Try

            ' The reason text is built once and embedded as a quoted literal in the SELECT, so
            ' every row gets the same dsMotivo.
            Dim vlMotivo As String = String.Format("Possui empenho a liquidar no {0}", "GARMETIX CP")

            If Not glfDsProcesso Is Nothing Then
                If glfMensagemPadrao <> Nothing Then
                    glfDsProcesso.Caption = glfMensagemPadrao
                Else
                    glfDsProcesso.Caption = "Obtendo dados de Empenhos"
                End If
            End If

            ' Yields to the message loop so the caption is repainted before the cross-database
            ' query starts.
            DoEvents6()

            glfTABELA_ITEM_EMPENHO_LIQUIDAR = RetornaNomeTabelaTemporaria("TABELA_ITEM_EMPENHO_LIQUIDAR")

            ' The join matches unit, commitment number, issue year and protocol between the local
            ' liquidation movement and the other database's status table. An item with several
            ' matching commitments therefore appears once per match.
            MontaTabelaItensEmpenhoLiquidar = supExecutaSQL(" CREATE TABLE " & glfTABELA_ITEM_EMPENHO_LIQUIDAR & "(cdItem INT, nrEmpenhoCP INT, dsMotivo VARCHAR(50))" &
                " INSERT INTO " & glfTABELA_ITEM_EMPENHO_LIQUIDAR & " (cdItem, nrEmpenhoCP, dsMotivo )" &
                " " &
                " SELECT T1.CdItem, T2.nrEmpenho as nrEmpenhoCP, '" & vlMotivo & "'" &
                "   FROM MovimentoLiquidacaoEmp T1  " &
                "   INNER JOIN " & parNomeBancoCP & "..MovimentoIntegracaoStatus T2 ON T2.CdUnidadeGestora = T1.CdUnidadeGestora  " &
                "     AND T2.NrEmpenho = T1.NrEmpenho  " &
                "     AND T2.DtAnoEmissao = T1.DtAnoEmpenho  " &
                "     AND T2.CdProtocoloIdentificacao = T1.NrProtocoloEntrega  " &
                "   WHERE T2.NrSequenciaSistema = 0  ", paRetorno.ConsultaRapida, Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Function

    ''' <summary>
    ''' Drops every temp table this instance built. It should be called once the caller has finished
    ''' with the tables, since global temp tables otherwise stay until the creating connection ends.
    ''' </summary>
    Public Sub ExcluiTabelasTemporarias()

        Try
            ' The drops run in a fixed sequence inside one Try. An exception on one drop skips all
            ' those after it.
            DropaTabela(glfTABELA_ITEM)
            DropaTabela(glfTABELA_CLASSIFICACAO)
            DropaTabela(glfTABELA_LOCALIZACAO)
            DropaTabela(glfTABELA_MOV_PLACA)
            DropaTabela(glfTABELA_MOV_CLASS)
            DropaTabela(glfTABELA_MOV_LOCAL)
            DropaTabela(glfTABELA_MOV_BAIXA)
            DropaTabela(glfTABELA_MOV_IN_DEPREC)
            DropaTabela(glfTABELA_MOV_MET_DEPREC)
            DropaTabela(glfTABELA_MOV_VIDA_UTIL)
            DropaTabela(glfTABELA_MOV_UNIDADE_MEDIDA)
            DropaTabela(glfTABELA_MOV_IN_CONTABIL)
            DropaTabela(glfTABELA_MOV_VL_RESIDUAL)
            DropaTabela(glfTABELA_MOV_VL_COMPLEMENTAR)
            DropaTabela(glfTABELA_MOV_DEPRECIACAO)
            DropaTabela(glfTABELA_MOV_REFERENCIA)
            DropaTabela(glfTABELA_MOV_CEDENCIA)
            DropaTabela(glfTABELA_MOV_LOCACAO)
            DropaTabela(glfTABELA_MOV_INVENTARIO)
            DropaTabela(glfTABELA_MOV_CONFERENCIA)
            DropaTabela(glfTABELA_DEPREC_REALIZADAS)
            DropaTabela(glfTABELA_QUANT_PRODUZIDA)
            DropaTabela(glfTABELA_ITEM_EMPENHO_LIQUIDAR)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Drops one temp table by name, guarded by an existence check. Repeated calls, or a table
    ''' already gone, cause no SQL error.
    ''' </summary>
    Private Sub DropaTabela(pTabela As String)

        ' A field never assigned still holds "", which VB treats as equal to Nothing, so tables
        ' never built in this run are skipped.
        If Not pTabela = Nothing Then

            ' OBJECT_ID looks the name up in tempdb, where SQL Server keeps "##" tables. The
            ' result of supExecutaSQL is not checked, so a failed drop is not reported back to the
            ' caller.
            supExecutaSQL("IF OBJECT_ID('tempdb.." & pTabela & "') IS NOT NULL DROP TABLE " & pTabela, paRetorno.ConsultaRapida, Nothing)

        End If

    End Sub

End Class
