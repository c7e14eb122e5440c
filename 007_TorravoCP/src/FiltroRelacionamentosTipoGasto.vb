''' -----------------------------------------------------------------------------
''' Class   : Torravo.CP.FiltroRelacionamentosTipoGasto
''' -----------------------------------------------------------------------------
''' <summary>
''' Classe responsável pela monta da parte final do select do relatório para filtro da educação e saude.
''' </summary>
''' <remarks>
''' </remarks>
''' -----------------------------------------------------------------------------
Public Class FiltroRelacionamentosTipoGasto


#Region "Membros "

    ''' <summary>
    ''' Tree loader for the education tree. Its Registros container holds one row per node, and the
    ''' selection flag is in the CampoSelecionado field, which every education filter builder below
    ''' reads.
    ''' </summary>
    Private glfCarregaEducacao As objCarregaArvore
    ''' <summary>
    ''' Tree loader for the health tree. CarregaArvoreSaude fills its Registros, and its selected
    ''' rows feed both the temporary table written by GravaRelacionamentos and the health filter
    ''' builders.
    ''' </summary>
    Private glfCarregaSaude As objCarregaArvore
    ''' <summary>
    ''' Within this class it is only released in Dispose.
    ''' </summary>
    Private glfServicoSubTipoVinculoDespEduc As clsSubGrupoDespesaEducServico
    ''' <summary>
    ''' Table name or alias used as the prefix of columns in the restos filters. Only the overloads
    ''' that take parTabela set it, so the single-argument overloads reuse the value from the last
    ''' such call, or Nothing if none has run.
    ''' </summary>
    Private glfTabelaRestos As String

    ''' <summary>
    ''' Limit on how many selected descriptions the ObterFiltros...Selecionados methods return
    ''' before collapsing them into one summary line. As a Short it starts at 0, so until it is set
    ''' any non-empty selection is collapsed.
    ''' </summary>
    Private glfQtdLinhasFiltroImpressao As Short


#End Region

#Region "Métodos"

#Region " Dispose "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Limpa instancias do objeto ao finalizar a classe
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub Dispose()
        ' Releases both tree loaders and then drops the per-user temporary table. After this,
        ' CarregaArvoreSaude or CriaTabelaTemporaria must run again before GravaRelacionamentos or
        ' the health despesa filter can be used.
        Me.glfCarregaEducacao = Nothing
        Me.glfCarregaSaude = Nothing
        Me.glfServicoSubTipoVinculoDespEduc = Nothing
        supExecutaSQL("DROP TABLE " & NomeTabelaTemporariaRelacionamentoSaude(), 128, glbDataBasePAODBC)
    End Sub
#End Region

#Region "Limpa"
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Limpa selecoes da tela
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Public Sub Limpa()
        ' Requires Inicializa to have run, otherwise both loaders are Nothing. Each tree is
        ' unchecked, its checks are updated and its nodes are collapsed, in the same order for
        ' education and health.
        Me.glfCarregaEducacao.DesmarcarTodos()
        Me.glfCarregaEducacao.UpdateChecks(0)
        glfCarregaEducacao.RecolherTodos()
        Me.glfCarregaSaude.DesmarcarTodos()
        Me.glfCarregaSaude.UpdateChecks(0)
        glfCarregaSaude.RecolherTodos()
    End Sub
#End Region

#Region " Inicializa "
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Inicializa e carrega variaveis de treeview
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub Inicializa(ByVal parTreeViewEducao As SUControls.SUTreeView, ByVal parTreeViewSaude As SUControls.SUTreeView)
        Me.glfCarregaEducacao = New objCarregaArvore
        Me.glfCarregaEducacao.TreeView = parTreeViewEducao
        glfCarregaEducacao.ExibirNivel = False
        glfCarregaEducacao.Tipo = enumTipoArvore.enuManual
        glfCarregaEducacao.CampoDescricao = "dsFonte"
        glfCarregaEducacao.Mascara = "#.##.##.##"
        Me.glfCarregaEducacao.CheckBox = True
        Me.glfCarregaEducacao.MarcarDesmarcarFilhos = True


        ' Same configuration for health; only the target TreeView differs.
        Me.glfCarregaSaude = New objCarregaArvore
        Me.glfCarregaSaude.TreeView = parTreeViewSaude
        glfCarregaSaude.ExibirNivel = False
        glfCarregaSaude.Tipo = enumTipoArvore.enuManual
        glfCarregaSaude.CampoDescricao = "dsFonte"
        glfCarregaSaude.Mascara = "#.##.##.##"
        Me.glfCarregaSaude.CheckBox = True
        Me.glfCarregaSaude.MarcarDesmarcarFilhos = True
    End Sub
#End Region

#Region "Propriedades publicas "
    ''' <summary>
    ''' Replacing the loader through this setter changes which Registros GravaRelacionamentos and
    ''' the health SQL builders read.
    ''' </summary>
    Public Property ArvoreGastosSaude() As objCarregaArvore
        Get
            Return Me.glfCarregaSaude
        End Get
        Set(ByVal value As objCarregaArvore)
            Me.glfCarregaSaude = value
        End Set
    End Property

    ''' <summary>
    ''' The education filter builders and ObterFiltrosEducacaoSelecionados read whatever loader is
    ''' set here.
    ''' </summary>
    Public Property ArvoreGastosEducacao() As objCarregaArvore
        Get
            Return Me.glfCarregaEducacao
        End Get
        Set(ByVal value As objCarregaArvore)
            Me.glfCarregaEducacao = value
        End Set
    End Property

    ''' <summary>
    ''' Set it before calling the ObterFiltros...Selecionados methods. For example, with a value of
    ''' 3 and five rows selected, they return only the single summary line.
    ''' </summary>
    Public Property QtdLinhasFiltroImpressao() As Short
        Get
            Return Me.glfQtdLinhasFiltroImpressao
        End Get
        Set(ByVal value As Short)
            Me.glfQtdLinhasFiltroImpressao = value
        End Set
    End Property
#End Region


#Region "Métodos de apoio para montagem das tela "

    ''' <summary>
    ''' Builds the health tree for the given item kind and then recreates the temporary table, so
    ''' any selection written earlier by GravaRelacionamentos is discarded each time the tree is
    ''' loaded.
    ''' </summary>
    Public Sub CarregaArvoreSaude(ByVal paridItem As Short)
        Dim clContainer As New clsContainer
        ' The layout must include every column the tree and the filters read: Nivel for the node
        ' code, dsFonte for the text, and idTipo, idNivel, idTipoSaudeSUS and idGastos for the SQL
        ' filters.
        clContainer.AddField("Nivel", enuContainerDataType.data_string)
        clContainer.AddField("dsFonte", enuContainerDataType.data_string)
        clContainer.AddField("idTipo", enuContainerDataType.data_integer)
        clContainer.AddField("idNivel", enuContainerDataType.data_integer)
        clContainer.AddField("idTipoSaudeSUS", enuContainerDataType.data_integer)
        clContainer.AddField("idTipoSaude", enuContainerDataType.data_integer)
        clContainer.AddField("idSubTipoSaude", enuContainerDataType.data_integer)
        clContainer.AddField("idGastos", enuContainerDataType.data_integer)
        clContainer.AddField("nrNivel", enuContainerDataType.data_integer)

        ' Values 1 and 2 build fixed hierarchies in memory. Value 4 replaces the container with
        ' the one returned by RelacionamentosSaudeEducacao, discarding the layout built above. Any
        ' other value leaves the container with no records.
        Select Case paridItem
            Case 1
                ' The last three arguments become idTipo, idNivel and idTipoSaudeSUS, the values
                ' later matched against RelLRFGastosSaude through the temporary table. Header rows
                ' such as this one pass 0 for all three.
                subInsereNivelSaude(clContainer, "1.00.00.00", "Saúde", 0, 0, 0)
                subInsereNivelSaude(clContainer, "1.01.00.00", "Receitas de Impostos e Transferências", 1, 0, 0)
                subInsereNivelSaude(clContainer, "1.02.00.00", "Outras Receitas", 6, 0, 0)
                subInsereNivelSaude(clContainer, "1.03.00.00", "Transferências Recursos SUS", 0, 0, 0)
                subInsereNivelSaude(clContainer, "1.03.01.00", "União para Municípios", 3, 1, 0)
                subInsereNivelSaude(clContainer, "1.03.02.00", "Estado para Município", 3, 2, 0)
                subInsereNivelSaude(clContainer, "1.03.03.00", "Demais Municípios para Municípios", 3, 3, 0)
                subInsereNivelSaude(clContainer, "1.03.04.00", "Outras Receitas do SUS", 3, 4, 0)

            Case 2


                subInsereNivelSaude(clContainer, "2.00.00.00", "Saúde", 0, 0, 0)
                subInsereNivelSaude(clContainer, "2.01.00.00", "Despesas Vinculadas às Receitas Resultantes de Impostos (15%)", 2, 1, 0)
                subInsereNivelSaude(clContainer, "2.02.00.00", "Despesas com Recursos Adicionais (100%)", 0, 0, 0)
                subInsereNivelSaude(clContainer, "2.02.01.00", "Recursos do Sistema Único de Saúde - SUS ", 0, 0, 0)
                ' For the SUS transfers, the third key tells the sources apart: all share idTipo 2
                ' and idNivel 2, with idTipoSaudeSUS running from 1 to 4.
                subInsereNivelSaude(clContainer, "2.02.01.01", "Transferências da União", 2, 2, 1)
                subInsereNivelSaude(clContainer, "2.02.01.02", "Transferências dos Estados", 2, 2, 2)
                subInsereNivelSaude(clContainer, "2.02.01.03", "Transferências de Outros Municípios", 2, 2, 3)
                subInsereNivelSaude(clContainer, "2.02.01.04", "Demais Transferências", 2, 2, 4)
                subInsereNivelSaude(clContainer, "2.02.02.00", "Recursos de Operações de Créditos", 2, 3, 0)
                subInsereNivelSaude(clContainer, "2.02.03.00", "Outros Recursos", 2, 4, 0)
                subInsereNivelSaude(clContainer, "2.02.04.00", "Despesas que Não Atendam ao Princípio de Acesso Universal", 2, 5, 0)
                subInsereNivelSaude(clContainer, "2.02.05.00", "Outras Ações e Serviços Não Computados", 2, 6, 0)
            Case 4
                Dim relacionamentos As New RelacionamentosSaudeEducacao
                clContainer = relacionamentos.ObterListaRelacionamentosSaudeDespesa()
        End Select
        ' Field definitions are loaded before the records so the layout of Registros matches the
        ' container. DeleteAll clears records from a previous load, so calling this again replaces
        ' the tree instead of adding to it.
        Me.glfCarregaSaude.Registros.LoadFieldsFromContainer(clContainer)
        Me.glfCarregaSaude.Registros.DeleteAll()
        Me.glfCarregaSaude.Registros.LoadFromContainer(clContainer, "", False)
        Me.glfCarregaSaude.CarregaArvore()
        CriaTabelaTemporaria()
    End Sub

    ''' <summary>
    ''' Fills only Nivel, dsFonte, idTipo, idNivel and idTipoSaudeSUS on a new record. idGastos and
    ''' the other fields keep the container's default, which matters to the restos filters that test
    ''' idGastos &gt; 0.
    ''' </summary>
    Private Sub subInsereNivelSaude(ByVal parcNiveis As clsContainer, ByVal parCdNivel As String, ByVal parDsNivel As String, ByVal parIdTipo As Short, ByVal parIdNivel As Short, ByVal idTipoSaudeSUS As Short)
        parcNiveis.Insert()
        parcNiveis.FieldByName("Nivel").AsString = parCdNivel
        parcNiveis.FieldByName("dsFonte").AsString = parDsNivel
        parcNiveis.FieldByName("idTipo").AsInteger = parIdTipo
        parcNiveis.FieldByName("idNivel").AsInteger = parIdNivel
        parcNiveis.FieldByName("idTipoSaudeSUS").AsInteger = idTipoSaudeSUS
    End Sub

    ''' <summary>
    ''' Education counterpart. It writes idTipoEnsino, so the container passed in must define that
    ''' field, which the health layout in CarregaArvoreSaude does not.
    ''' </summary>
    Private Sub subInsereNivelEducacao(ByVal parcNiveis As clsContainer, ByVal parCdNivel As String, ByVal parDsNivel As String, ByVal parIdTipo As Short, ByVal parIdNivel As Short, ByVal idTipoEnsino As Short)
        parcNiveis.Insert()
        parcNiveis.FieldByName("Nivel").AsString = parCdNivel
        parcNiveis.FieldByName("dsFonte").AsString = parDsNivel
        parcNiveis.FieldByName("idTipo").AsInteger = parIdTipo
        parcNiveis.FieldByName("idNivel").AsInteger = parIdNivel
        parcNiveis.FieldByName("idTipoEnsino").AsInteger = idTipoEnsino
    End Sub


#End Region

#Region "Métodos"

    'Monta o SQL para tabela temporaria conterá os dados do filtro da área de baixo 
    Private Function NomeTabelaTemporariaRelacionamentoSaude() As String
        ' One table per authenticated user code, so users working at the same time keep separate
        ' selections. Dispose, CriaTabelaTemporaria, GravaRelacionamentos and ObterSQLFiltroSaude
        ' all derive the same name here.
        Return "TMP_RelacionamentoSaudeSelecionados_" & (CInt(glbcdUsuarioAutentica))

    End Function
    ''' <summary>
    ''' Writes the current health selection into the per-user temporary table. It must run after
    ''' CarregaArvoreSaude has created the table and before the SQL from ObterSQLFiltroSaude
    ''' executes, because that SQL joins to this table.
    ''' </summary>
    Public Sub GravaRelacionamentos()
        Dim sSql As String = ""
        Dim clContainerDB As New clsContainerDB

        ' Empties the table first so that the rows inserted below are exactly the current
        ' selection.
        supCreateRecordset(sSql & " DELETE FROM " & NomeTabelaTemporariaRelacionamentoSaude(), 128, Nothing, glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        clContainerDB.Inicializar(NomeTabelaTemporariaRelacionamentoSaude(), enuBancoFinanceira.BancodeTorravo, TipoParametro.Insert)

        clContainerDB.Servico = enumContainerDBServico.enuInsert
        clContainerDB.Data.DeleteAll()

        ' Each row flagged "S" is copied field by field by name, and Nivel is mapped onto the
        ' cdNivel column because the names differ. Unselected rows are skipped.
        Me.glfCarregaSaude.Registros.MoveFirst()
        While Not glfCarregaSaude.Registros.EOF
            If Me.glfCarregaSaude.Registros.FieldByName(Me.glfCarregaSaude.CampoSelecionado).AsString = "S" Then
                clContainerDB.Data.Insert()
                clContainerDB.Data.LoadRecordFromContainer(Me.glfCarregaSaude.Registros)
                clContainerDB.Data.FieldByName("cdNivel").AsString = Me.glfCarregaSaude.Registros.FieldByName("Nivel").AsString
            End If
            Me.glfCarregaSaude.Registros.MoveNext()
        End While
        ' All collected rows are inserted in one Executar call. With no selection nothing is
        ' inserted and the table stays empty.
        clContainerDB.Executar()
    End Sub
    Public Sub CriaTabelaTemporaria()
        Dim sNomeTabela As String = NomeTabelaTemporariaRelacionamentoSaude()

        ' The table is dropped first so it can be rebuilt on every tree load.
        supExecutaSQL("DROP TABLE " & NomeTabelaTemporariaRelacionamentoSaude(), 128, glbDataBasePAODBC)
        ' The primary key spans all six columns, so two inserted rows equal in every column would
        ' violate it.
        supExecutaSQL("" & _
                      " CREATE TABLE " & sNomeTabela & "( " & _
                      "  cdFonte float NOT NULL, " & _
                      "  cdItem float NOT NULL, " & _
                      "  idTipo smallint NOT NULL, " & _
                      "  idNivel smallint NOT NULL, " & _
                      "  idTipoSaudeSUS smallint NOT NULL, " & _
                      "  cdNivel varchar(20) NOT NULL, " & _
                      "  CONSTRAINT PK_" & sNomeTabela & " PRIMARY KEY CLUSTERED  " & _
                      " ( " & _
                      "  cdFonte ASC, " & _
                      "  cdItem ASC, " & _
                      "  idTipo ASC, " & _
                      "  idNivel ASC, " & _
                      "  idTipoSaudeSUS ASC, " & _
                      "  cdNivel ASC " & _
                      " )) " _
                      , 512, glbDataBasePAODBC)
    End Sub

    ''' <summary>
    ''' Stores the table prefix used by the restos branch and delegates; the despesa branch does not
    ''' use the prefix.
    ''' </summary>
    Public Function ObterSQLFiltroEducacao(ByVal parTipoFiltro As enuItemIdentificacao, ByVal parTabela As String) As String
        Me.glfTabelaRestos = parTabela
        Return ObterSQLFiltroEducacao(parTipoFiltro)
    End Function
    ''' <summary>
    ''' Returns a fragment starting with " AND " to append to a WHERE clause, or an empty string
    ''' when no applicable row is selected.
    ''' </summary>
    Public Function ObterSQLFiltroEducacao(ByVal parTipoFiltro As enuItemIdentificacao) As String
        Dim sSqlEduc As String = ""

        If parTipoFiltro = enuItemIdentificacao.enuItemDespesa Then
            Dim sListaWhereEducacao As String()
            Dim i As Integer = 1
            ' Index 0 stays empty and conditions are stored from index 1 on. That is why
            ' subConcatenarWhere starts at 1, and why UBound > 0 means at least one row was
            ' selected.
            sListaWhereEducacao = New String(0) {}
            Me.glfCarregaEducacao.Registros.MoveFirst()
            While Not Me.glfCarregaEducacao.Registros.EOF
                ' sSqlEduc is still empty throughout this loop, so the second test does not limit
                ' how many rows are collected.
                If Me.glfCarregaEducacao.Registros.FieldByName(Me.glfCarregaEducacao.CampoSelecionado).AsString = "S" AndAlso sSqlEduc = "" Then
                    ReDim Preserve sListaWhereEducacao(UBound(sListaWhereEducacao) + 1)
                    ' For example, a row with idNivel 3 and idTipoEnsino 0 gives "TESD.ID_SUBGRUPO
                    ' = 3", while a row with idNivel 5 and idTipoEnsino 2 also gets " AND
                    ' TESD.ID_TIPO_ENSINO = 2".
                    sListaWhereEducacao(i) = "TESD.ID_SUBGRUPO = " & Me.glfCarregaEducacao.Registros.FieldByName("idNivel").AsInteger
                    If Me.glfCarregaEducacao.Registros.FieldByName("idTipoEnsino").AsInteger > 0 Then
                        sListaWhereEducacao(i) &= " AND TESD.ID_TIPO_ENSINO = " & Me.glfCarregaEducacao.Registros.FieldByName("idTipoEnsino").AsInteger
                    End If
                    i = i + 1
                End If
                Me.glfCarregaEducacao.Registros.MoveNext()
            End While

            If UBound(sListaWhereEducacao) > 0 Then
                sSqlEduc &= " AND "
                ' Busca também o filtro pela despesa secundária
                sSqlEduc &= " EXISTS (SELECT TOP 1 1"
                sSqlEduc &= "         FROM GRUPO_DESPESA GD"
                sSqlEduc &= "         INNER JOIN DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA TESD"
                sSqlEduc &= "         ON GD.ID_TIPO_ENSINO_SUBGRUPO = TESD.ID_TIPO_ENSINO_SUBGRUPO"
                sSqlEduc &= "         WHERE GD.CD_DESPESA = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa"
                sSqlEduc &= "           AND ("
                ' With the two example rows above, this appends "(TESD.ID_SUBGRUPO = 3) OR
                ' (TESD.ID_SUBGRUPO = 5 AND TESD.ID_TIPO_ENSINO = 2)", and the same text is
                ' repeated in all three branches.
                subConcatenarWhere(sSqlEduc, sListaWhereEducacao)
                sSqlEduc &= ")"
                sSqlEduc &= "         UNION"
                sSqlEduc &= "         SELECT TOP 1 1"
                sSqlEduc &= "         FROM GRUPO_DESPESA GD"
                sSqlEduc &= "         INNER JOIN DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA TESD"
                sSqlEduc &= "         ON GD.ID_TIPO_ENSINO_SUBGRUPO = TESD.ID_TIPO_ENSINO_SUBGRUPO"
                sSqlEduc &= "         WHERE GD.CD_DESPESA = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesaPrincipal"
                sSqlEduc &= "           AND ("
                subConcatenarWhere(sSqlEduc, sListaWhereEducacao)
                sSqlEduc &= ")"
                sSqlEduc &= "         UNION"
                sSqlEduc &= "         SELECT TOP 1 1"
                sSqlEduc &= "         FROM GRUPO_DESPESA_SECUNDARIA GDS"
                sSqlEduc &= "         INNER JOIN DATAVIEW_TIPO_ENSINO_SUBGRUPO_DESPESA TESD"
                sSqlEduc &= "         ON GDS.ID_TIPO_ENSINO_SUBGRUPO = TESD.ID_TIPO_ENSINO_SUBGRUPO"
                sSqlEduc &= "         WHERE GDS.CD_DESPESA_SECUNDARIA = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesasecundaria"
                sSqlEduc &= "           AND ("
                subConcatenarWhere(sSqlEduc, sListaWhereEducacao)
                sSqlEduc &= ")"
                sSqlEduc &= ")"
            End If
        ElseIf parTipoFiltro = enuItemIdentificacao.enuItemRestosAPagar Then

            ' Restos branch: the idGastos values of selected rows are collected into a comma list
            ' when they are above 0. Selected rows with idGastos of 0 or less contribute nothing.
            Dim sIdGastos As VBLibrary.AutoStringBuilder = ""
            Me.glfCarregaEducacao.Registros.MoveFirst()
            While Not Me.glfCarregaEducacao.Registros.EOF
                If Me.glfCarregaEducacao.Registros.FieldByName(Me.glfCarregaEducacao.CampoSelecionado).AsString = "S" AndAlso Me.glfCarregaEducacao.Registros.FieldByName("idGastos").AsInteger > 0 Then
                    If sIdGastos.ToString.Length > 0 Then
                        sIdGastos &= ","
                    End If
                    sIdGastos &= Me.glfCarregaEducacao.Registros.FieldByName("idGastos").AsString
                End If
                Me.glfCarregaEducacao.Registros.MoveNext()
            End While
            If sIdGastos.ToString.Length > 0 Then
                ' For example, idGastos 4 and 7 with parTabela "R" give " AND R.idGastosEducacao
                ' IN (4,7)". With no qualifying row, the empty string is returned.
                Return String.Format(" AND {0}.idGastosEducacao  IN ({1})", Me.glfTabelaRestos, sIdGastos)
            End If
        End If

        Return sSqlEduc
    End Function


    Public Function ObterSQLFiltroSaude(ByVal parTipoFiltro As enuItemIdentificacao, ByVal parTabela As String) As String
        Me.glfTabelaRestos = parTabela
        Return ObterSQLFiltroSaude(parTipoFiltro)
    End Function

    ''' <summary>
    ''' Returns an AND fragment for the health filter, or an empty string when no row is selected or
    ''' no row has a qualifying idGastos.
    ''' </summary>
    Public Function ObterSQLFiltroSaude(ByVal parTipoFiltro As enuItemIdentificacao) As String
        Dim sSqlSaude As VBLibrary.AutoStringBuilder = ""

        If parTipoFiltro = enuItemIdentificacao.enuItemDespesa Then
            Me.glfCarregaSaude.Registros.MoveFirst()
            While Not Me.glfCarregaSaude.Registros.EOF
                ' The CStr check means only the first selected row emits the EXISTS clause. The
                ' selection itself reaches SQL through the temporary table joined as AFS, so
                ' GravaRelacionamentos must have written the same selection beforehand.
                If Me.glfCarregaSaude.Registros.FieldByName(Me.glfCarregaSaude.CampoSelecionado).AsString = "S" AndAlso CStr(sSqlSaude) = "" Then
                    sSqlSaude &= " AND "
                    ' Verifica se exite relacionamento para a despesa ou para a despesa secundaria
                    sSqlSaude &= " EXISTS (SELECT 1 FROM RelLRFGastosSaude "
                    ' The table is referenced by a three-part name built from glbPrefixoPPA plus
                    ' "PPA.dbo.", so the query can reach it from another database on the same
                    ' server.
                    sSqlSaude &= String.Concat("         INNER JOIN ", glbPrefixoPPA, "PPA.dbo.", NomeTabelaTemporariaRelacionamentoSaude(), " AFS")
                    sSqlSaude &= "                 ON RelLRFGastosSaude.idTipo = AFS.idTipo"
                    sSqlSaude &= "                AND RelLRFGastosSaude.idNivel = AFS.idNivel"
                    sSqlSaude &= "                AND RelLRFGastosSaude.idTipoSaudeSUS = AFS.idTipoSaudeSUS"
                    ' The two halves test cdDespesaPrincipal and cdDespesa against
                    ' RelLRFGastosSaude.cdReduzido, matching the temporary table on idTipo,
                    ' idNivel and idTipoSaudeSUS.
                    sSqlSaude &= "         WHERE RelLRFGastosSaude.cdReduzido = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesaPrincipal "
                    sSqlSaude &= "  UNION SELECT 1 FROM RelLRFGastosSaude "
                    sSqlSaude &= String.Concat("        INNER JOIN ", glbPrefixoPPA, "PPA.dbo.", NomeTabelaTemporariaRelacionamentoSaude(), " AFS")
                    sSqlSaude &= "                ON RelLRFGastosSaude.idTipo = AFS.idTipo"
                    sSqlSaude &= "               AND RelLRFGastosSaude.idNivel = AFS.idNivel"
                    sSqlSaude &= "               AND RelLRFGastosSaude.idTipoSaudeSUS = AFS.idTipoSaudeSUS"
                    sSqlSaude &= "        WHERE RelLRFGastosSaude.cdReduzido = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa) "
                End If
                Me.glfCarregaSaude.Registros.MoveNext()
            End While
        ElseIf parTipoFiltro = enuItemIdentificacao.enuItemRestosAPagar Then

            Dim sIdGastos As VBLibrary.AutoStringBuilder = ""
            Me.glfCarregaSaude.Registros.MoveFirst()

            While Not Me.glfCarregaSaude.Registros.EOF
                ' Each qualifying row becomes its own parenthesised condition and the rows are
                ' joined with OR, so a SUS subtype only narrows its own row.
                If Me.glfCarregaSaude.Registros.FieldByName(Me.glfCarregaSaude.CampoSelecionado).AsString = "S" AndAlso Me.glfCarregaSaude.Registros.FieldByName("idGastos").AsInteger > 0 Then
                    If sIdGastos.ToString.Length > 0 Then
                        sIdGastos &= " OR "
                    End If
                    sIdGastos &= String.Concat(String.Format("({0}.idGastosSaude = ", Me.glfTabelaRestos), Me.glfCarregaSaude.Registros.FieldByName("idGastos").AsString)
                    If Me.glfCarregaSaude.Registros.FieldByName("idTipoSaudeSUS").AsInteger > 0 Then
                        sIdGastos &= String.Concat(String.Format(" AND {0}.idTipoSaudeSUS = ", Me.glfTabelaRestos), CStr(Me.glfCarregaSaude.Registros.FieldByName("idTipoSaudeSUS").AsInteger))
                    End If
                    ' fecha a condição de cada item do relacionamento
                    sIdGastos &= ")"
                End If
                Me.glfCarregaSaude.Registros.MoveNext()
            End While
            If sIdGastos.ToString.Length > 0 Then
                ' For example, rows with idGastos 2 and idTipoSaudeSUS 1, and with idGastos 3 and
                ' idTipoSaudeSUS 0, using table "R", give " AND ((R.idGastosSaude = 2 AND
                ' R.idTipoSaudeSUS = 1) OR (R.idGastosSaude = 3))".
                sSqlSaude = String.Format(" AND ({0})", sIdGastos)
            End If
        End If

        Return CStr(sSqlSaude)
    End Function

    ''' <summary>
    ''' Appends the conditions stored from index 1 on, each wrapped in parentheses and separated by
    ''' OR. The caller checks UBound &gt; 0 first, because with only index 0 nothing would be
    ''' appended between the surrounding parentheses.
    ''' </summary>
    Private Sub subConcatenarWhere(ByRef parWhereDespesas As String, ByVal parWhereEducacao As String())
        Dim i As Integer
        For i = 1 To UBound(parWhereEducacao)
            parWhereDespesas &= "(" & parWhereEducacao(i) & ")"
            If i <> UBound(parWhereEducacao) Then
                parWhereDespesas &= " OR "
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds the same per-row condition as the restos branch of ObterSQLFiltroSaude, but on
    ''' Empenho columns. It sits inside an EXISTS that correlates with an outer alias SDESP on
    ''' cdUnidadeGestora, nrEmpenho and dtAnoEmissao, so the outer query must define SDESP.
    ''' </summary>
    Public Function ObterSQLFiltroSaudeRestos() As String
        Dim sIdGastos As VBLibrary.AutoStringBuilder = ""
        Dim sSqlSaude As String = ""
        Me.glfCarregaSaude.Registros.MoveFirst()

        While Not Me.glfCarregaSaude.Registros.EOF
            If Me.glfCarregaSaude.Registros.FieldByName(Me.glfCarregaSaude.CampoSelecionado).AsString = "S" AndAlso Me.glfCarregaSaude.Registros.FieldByName("idGastos").AsInteger > 0 Then
                If sIdGastos.ToString.Length > 0 Then
                    sIdGastos &= " OR "
                End If
                sIdGastos &= String.Concat("(Empenho.idGastosSaude = ", Me.glfCarregaSaude.Registros.FieldByName("idGastos").AsString)
                If Me.glfCarregaSaude.Registros.FieldByName("idTipoSaudeSUS").AsInteger > 0 Then
                    sIdGastos &= String.Concat(" AND Empenho.idTipoSaudeSUS = ", CStr(Me.glfCarregaSaude.Registros.FieldByName("idTipoSaudeSUS").AsInteger))
                End If
                ' fecha a condição de cada item do relacionamento
                sIdGastos &= ")"
            End If
            Me.glfCarregaSaude.Registros.MoveNext()
        End While
        If sIdGastos.ToString.Length > 0 Then
            sSqlSaude = " AND EXISTS ("
            sSqlSaude &= "            SELECT 1 FROM Empenho"
            sSqlSaude &= "             WHERE Empenho.cdUnidadeGestora = SDESP.cdUnidadeGestora"
            sSqlSaude &= "               AND Empenho.nrEmpenho = SDESP.nrEmpenho"
            sSqlSaude &= "               AND Empenho.dtAnoEmissao = SDESP.dtAnoEmissao"
            sSqlSaude &= "               AND ( " & sIdGastos & ")"
            sSqlSaude &= "           )"
        End If
        Return sSqlSaude

    End Function
    ''' <summary>
    ''' Education variant: selected idGastos values above 0 form an IN list on
    ''' Empenho.idGastosEducacao, inside the same EXISTS on SDESP. An empty selection returns the
    ''' empty string.
    ''' </summary>
    Public Function ObterSQLFiltroEducacaoRestos() As String
        Dim sIdGastos As VBLibrary.AutoStringBuilder = ""
        Dim sSqlEducacao As String = ""
        Me.glfCarregaEducacao.Registros.MoveFirst()

        While Not Me.glfCarregaEducacao.Registros.EOF
            If Me.glfCarregaEducacao.Registros.FieldByName(Me.glfCarregaEducacao.CampoSelecionado).AsString = "S" AndAlso Me.glfCarregaEducacao.Registros.FieldByName("idGastos").AsInteger > 0 Then
                If sIdGastos.ToString.Length > 0 Then
                    sIdGastos &= ","
                End If
                sIdGastos &= Me.glfCarregaEducacao.Registros.FieldByName("idGastos").AsString
            End If
            Me.glfCarregaEducacao.Registros.MoveNext()
        End While
        If sIdGastos.ToString.Length > 0 Then
            sSqlEducacao = " AND EXISTS ("
            sSqlEducacao &= "            SELECT 1 FROM Empenho"
            sSqlEducacao &= "             WHERE Empenho.cdUnidadeGestora = SDESP.cdUnidadeGestora"
            sSqlEducacao &= "               AND Empenho.nrEmpenho = SDESP.nrEmpenho"
            sSqlEducacao &= "               AND Empenho.dtAnoEmissao = SDESP.dtAnoEmissao"
            sSqlEducacao &= "               AND Empenho.idGastosEducacao IN (" & sIdGastos & ")"
            sSqlEducacao &= "           )"
        End If
        Return sSqlEducacao
    End Function


    ''' <summary>
    ''' Collects the descriptions of the selected education nodes, in Registros order, for the
    ''' printed filter list.
    ''' </summary>
    Public Function ObterFiltrosEducacaoSelecionados() As List(Of String)
        Dim lista As New List(Of String)
        Me.glfCarregaEducacao.Registros.MoveFirst()
        While Not Me.glfCarregaEducacao.Registros.EOF
            If Me.glfCarregaEducacao.Registros.FieldByName(Me.glfCarregaEducacao.CampoSelecionado).AsString = "S" Then
                lista.Add(Me.glfCarregaEducacao.Registros.FieldByName("dsFonte").AsString)
            End If
            Me.glfCarregaEducacao.Registros.MoveNext()
        End While
        ' When more rows are selected than QtdLinhasFiltroImpressao allows, the list is replaced
        ' by one summary line; a count equal to the limit is kept as is.
        If lista.Count > Me.glfQtdLinhasFiltroImpressao Then
            lista.Clear()
            lista.Add("Relacionamentos com Educação")
        End If
        Return lista
    End Function

    ''' <summary>
    ''' Health counterpart, walking the health Registros and returning the dsFonte of selected
    ''' nodes.
    ''' </summary>
    Public Function ObterFiltrosSaudeSelecionados() As List(Of String)
        Dim lista As New List(Of String)
        Me.glfCarregaSaude.Registros.MoveFirst()
        While Not Me.glfCarregaSaude.Registros.EOF
            If Me.glfCarregaSaude.Registros.FieldByName(Me.glfCarregaEducacao.CampoSelecionado).AsString = "S" Then
                lista.Add(Me.glfCarregaSaude.Registros.FieldByName("dsFonte").AsString)
            End If
            Me.glfCarregaSaude.Registros.MoveNext()
        End While
        ' The same limit applies; above it, only the health summary line is returned.
        If lista.Count > Me.glfQtdLinhasFiltroImpressao Then
            lista.Clear()
            lista.Add("Relacionamentos com Saúde")
        End If
        Return lista
    End Function

#End Region

#End Region

End Class
