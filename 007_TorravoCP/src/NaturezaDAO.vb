' Reads and writes "natureza" classification records (expense or revenue) and builds the SQL text
' for the reads. Inicializar must run first: it stores the vigency date, type, origin and
' relationship kind, and it picks the table and column names that the query builders read. Every
' natureza query goes through SQLObterNaturezas and SQLObterNaturezasBase, whose join chain and
' filters come from those fields, and RetornaDicionarioNatureza and ObterTodos map the resulting
' rows to Natureza objects. The write paths chain together: GravarListaNatureza upserts NATUREZA
' and then NATUREZA_OCORRENCIA through funGravarListaNaturezaOcorrencia, and
' GravarNaturezaHierarquia writes hierarchy rows and, except for Siops, the occurrence row. Each
' write that succeeds is followed by a CriptoGlobal backup of the container just saved.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Holds per-instance search settings, so one instance serves one combination of type, origin, date
''' and relationship kind until Inicializar is called again.
''' </summary>
Public Class NaturezaDAO


       ''' <summary>
       ''' Relacionamento
       ''' </summary>
       Private glfCampoRelacionamento As String = ""
       ''' <summary>
       ''' These names and glfCampoRelacionamento start as empty strings and are filled only by
       ''' Inicializar, so it must run before any SQL builder that concatenates them.
       ''' </summary>
       Private glfTabelaRelacionamento As String = ""
       Private glfDataViewRelacionamento As String = ""
       Private glfIdNaturezaRelacionamento As String = ""
       Private glfPPAHierarquiaRelacionamento As String = ""

       ''' <summary>
       ''' Utiliza esses dados para todas as buscas
       ''' </summary>
       Private glfDataVigencia As DateTime
       ''' <summary>
       ''' Set only by Inicializar; SQLObterNaturezasBase casts type and origin to Integer and
       ''' compares them directly with TIPO.ID and ORIGEM.ID, so the enum values are used as table
       ''' ids.
       ''' </summary>
       Private glfTipoNatureza As enuTipoNatureza
       Private glfOrigemNatureza As enuOrigemNatureza
       ''' <summary>
       ''' Usuario makes every relationship query read rows with BASE_ORIGEM = 'N'; any other value
       ''' makes them read 'S'.
       ''' </summary>
       Private glfTipoRelacionamento As enuTipoRelacionamento

       ''' <summary>
       ''' Stores the search settings and chooses the relationship names, then returns True. Errors
       ''' are re-raised through Err.Raise rather than reported by the return value.
       ''' </summary>
       Public Function Inicializar(parTipoNatureza As enuTipoNatureza, parDataVigencia As DateTime, parOrigemNatureza As enuOrigemNatureza, parTipoRelacionamento As enuTipoRelacionamento) As Boolean
           Try
               Me.glfTipoNatureza = parTipoNatureza
               Me.glfDataVigencia = parDataVigencia
               Me.glfOrigemNatureza = parOrigemNatureza
               Me.glfTipoRelacionamento = parTipoRelacionamento

               ' Only Despesa gets the expense names; every other type, Receita included, falls to
               ' the revenue set, e.g. data view DATAVIEW_NATUREZA_RECEITA and id column
               ' idNaturezaReceita.
               If Me.glfTipoNatureza = enuTipoNatureza.Despesa Then
                   glfCampoRelacionamento = "ID_NATUREZA_DESPESA_TORRAVO"
                   glfTabelaRelacionamento = "NATUREZA_DESPESA_RELACIONAMENTO"
                   glfDataViewRelacionamento = "DATAVIEW_NATUREZA_DESPESA"
                   glfPPAHierarquiaRelacionamento = "PPAHierarquiaNaturezaDespesa"
                   glfIdNaturezaRelacionamento = "idNaturezaDespesa"
               Else
                   glfCampoRelacionamento = "ID_NATUREZA_RECEITA_TORRAVO"
                   glfTabelaRelacionamento = "NATUREZA_RECEITA_RELACIONAMENTO"
                   glfDataViewRelacionamento = "DATAVIEW_NATUREZA_RECEITA"
                   glfPPAHierarquiaRelacionamento = "PPAHierarquiaNaturezaReceita"
                   glfIdNaturezaRelacionamento = "idNaturezaReceita"
               End If
               Return True
           Catch ex As Exception
               Err.Raise(Err.Number, Err.Source, Err.Description)
           End Try
           Return False

       End Function


	''' <summary>
	''' Writes one NATUREZA_HIERARQUIA row linking each ascendant to the given natureza, plus a
	''' self-row, inside one transaction. On any exception it rolls back, passes the message on and
	''' returns False. For origins other than Siops, the occurrence row is upserted inside the same
	''' transaction.
	''' </summary>
	Public Function GravarNaturezaHierarquia(parNaturezaComHierarquiaRealizada As Natureza, parOrigemNatureza As enuOrigemNatureza) As Boolean
           Dim cont As New clsContainerDB
           ' Rows are identified by the parent/child column pair, and the ID column is generated
           ' by the container.
           cont.Inicializar("NATUREZA_HIERARQUIA", CType(6, enuBancoFinanceira), CType(512, TipoParametro))
           cont.CampoID = "ID"
           cont.CamposChave = "ID_NATUREZA_PAI,ID_NATUREZA_FILHO"
           cont.GeraId = True
           cont.Servico = enumContainerDBServico.enuUpdateInsert

           Dim natureza As Natureza
           Dim chaveItem As Object

           Try
               sugBeginTrans()
               chaveItem = Nothing
               ' Every value in the returned dictionary is a Natureza that becomes a parent.
               ' Example: for a chain A > B > C, saving C writes (A,C) and (B,C) in the loop and
               ' then (C,C) after it.
               Dim ascendentes As VBLibrary.VB6Dictionary = parNaturezaComHierarquiaRealizada.funCalcularTodosAscendentes()

               For Each chaveItem In ascendentes
                   natureza = ascendentes.Item(chaveItem)

                   cont.Item("ID_NATUREZA_PAI").AsString = natureza.idNatureza
                   cont.Item("ID_NATUREZA_FILHO").AsString = parNaturezaComHierarquiaRealizada.idNatureza
                   ' No row is saved here; all rows, including the self-row set after the loop,
                   ' are persisted by the single Executar call below.
                   cont.Data.Insert()
               Next

               'JOGA A HIERQUIA DO PROPRIO, instantaneamente eu viro minha hierarquia
               cont.Item("ID_NATUREZA_PAI").AsString = parNaturezaComHierarquiaRealizada.idNatureza
               cont.Item("ID_NATUREZA_FILHO").AsString = parNaturezaComHierarquiaRealizada.idNatureza

               ' A failed Executar is reported through sugRepassaMensagemExcecao; if that raises,
               ' the Catch rolls back the hierarchy rows.
               If cont.Executar = False Then
                   GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar a hierarquia")
               End If

               ' Siops skips the occurrence update; every other origin upserts NATUREZA_OCORRENCIA
               ' from the natureza's own fields.
               If parOrigemNatureza <> enuOrigemNatureza.Siops Then
                   'verificar natureza ocorrencia
                   If funAtualizarNaturezaOcorrencia(parNaturezaComHierarquiaRealizada) = False Then
                       GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar a natureza.")
                   End If
               End If

               ' The commit comes only after the hierarchy rows and, when required, the occurrence
               ' row were both written.
               sugCommitTrans()
               Return True
           Catch ex As Exception
               sugRollback()
               GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
               Return False
           End Try

       End Function

	''' <summary>
	''' Upserts the single NATUREZA_OCORRENCIA row keyed by ID_NATUREZA and, when Executar succeeds,
	''' writes the backup. Under On Error GoTo err, any error jumps to the label, clears Cont and
	''' ends the function with its result still False. A backup failure raised as 9002 therefore
	''' returns False, which GravarNaturezaHierarquia turns into an exception message.
	''' </summary>
	Private Function funAtualizarNaturezaOcorrencia(parNatureza As Natureza) As Boolean

           'INICIO DO BLOCO DE CONTROLE DE ERROS
           On Error GoTo err

           'BACKUP
           Dim CriptoBkp As New CriptoGlobal
           ' The backup helper is initialized for the same table that Cont writes, and it receives
           ' Cont after a successful save.
           Call CriptoBkp.Inicializar(enuCriptoTabela.NATUREZA_OCORRENCIA)

           'INICIO DO BLOCO DE CONTROLE DE ERROS
           On Error GoTo err

           Dim Cont As New clsContainerDB
           Call Cont.Inicializar("NATUREZA_OCORRENCIA", CType(6, enuBancoFinanceira), CType(512, TipoParametro))
           Cont.CampoID = "ID"
           Cont.CamposChave = "ID_NATUREZA"
           Cont.GeraId = True
           Cont.Servico = enumContainerDBServico.enuUpdateInsert

           Cont.Item("DESCRICAO").AsString = parNatureza.Descricao
           ' ID_NATUREZA is the key column, so parNatureza.idNatureza must already hold the saved
           ' NATUREZA id for the upsert to reach the right row.
           Cont.Item("ID_NATUREZA").AsInteger = parNatureza.idNatureza
           Cont.Item("TIPO").AsString = parNatureza.Tipo
           Cont.Item("ATIVADA").AsString = parNatureza.Ativada

           If Cont.Executar() Then
               If Not CriptoBkp.GeraEstruturaBackupPeloContainerDBOriginalGravado(Cont) Then
                   Err.Raise(9002, "NaturezaDAO.funAtualizarNaturezaOcorrencia", "Falha indeterminada durante a atualização da integridade")
               End If
               funAtualizarNaturezaOcorrencia = True
           End If

           'FIM DO BLOCO DE CONTROLE DE ERROS
err:
           Cont = Nothing

	End Function
	''' <summary>
	''' Upserts every natureza in the collection into NATUREZA keyed by CODIGO and
	''' ID_NATUREZA_NIVEL, and writes the backup. It then copies the generated IDs back into each
	''' object, marks it saved and writes the occurrence rows. It returns True only when all steps
	''' succeed; every other path reaches err and re-raises the current Err.
	''' </summary>
	Public Function GravarListaNatureza(parNaturezas As Collection) As Boolean

           Dim cont As New clsContainer
           Dim natureza As Natureza

           'INICIO DO BLOCO DE CONTROLE DE ERROS
           On Error GoTo err

           'BACKUP
           Dim CriptoBkp As New CriptoGlobal
           Call CriptoBkp.Inicializar(enuCriptoTabela.NATUREZA)

		Dim contNatureza As New clsContainerDB


           ' The staging container mirrors the columns loaded into contNatureza. ID is declared
           ' but never filled here, because contNatureza has GeraId set.
           cont.AddField("ID", enuContainerDataType.enuInteger)
           cont.AddField("CODIGO", enuContainerDataType.enuString)
           cont.AddField("ID_NATUREZA_NIVEL", enuContainerDataType.enuInteger)

           ' One staged row per natureza, carrying only its code and level id; descriptions go to
           ' the occurrence table later.
           For Each natureza In parNaturezas
               cont.Insert()
               cont.FieldByName("CODIGO").AsString = natureza.CodigoNatureza
               cont.FieldByName("ID_NATUREZA_NIVEL").AsInteger = natureza.IdNaturezaNivel

           Next

           contNatureza.Inicializar("NATUREZA", CType(6, enuBancoFinanceira), CType(512, TipoParametro))
           contNatureza.CampoID = "ID"
           contNatureza.CamposChave = "CODIGO,ID_NATUREZA_NIVEL"
           contNatureza.GeraId = True
           contNatureza.Servico = enumContainerDBServico.enuUpdateInsert
           ' Copies the staged rows into the database container, which writes them all in one
           ' Executar call.
           contNatureza.Data.LoadFromContainer(cont, "", False)

           If contNatureza.Executar() Then
               'BACKUP
               If Not CriptoBkp.GeraEstruturaBackupPeloContainerDBOriginalGravado(contNatureza) Then
                   Err.Raise(9002, "NaturezaDAO.GravarListaNatureza", "Falha indeterminada durante a atualização da integridade")
               End If

               For Each natureza In parNaturezas
                   ' Each natureza is looked up by CODIGO alone, and the row found supplies the ID
                   ' written back. A code that is not found jumps to err, so no occurrence rows
                   ' are written.
                   If contNatureza.Data.Locate("CODIGO", natureza.CodigoNatureza) = False Then
                       GoTo err
                   End If
                   natureza.idNatureza = contNatureza.Item("ID").AsInteger
                   natureza.JaFoiGravada = True
               Next

               ' The ids must be written back before this call, because
               ' funGravarListaNaturezaOcorrencia keys its rows on ID_NATUREZA taken from the same
               ' objects.
               If Me.funGravarListaNaturezaOcorrencia(parNaturezas) _
               Then Return True
           End If
err:
           contNatureza = Nothing
           Err.Raise(Err.Number, Err.Source, Err.Description)

	End Function

	''' <summary>
	''' Batch form of funAtualizarNaturezaOcorrencia: it stages one row per natureza, upserts them
	''' keyed by ID_NATUREZA and writes the backup. It returns True only after both succeed; a
	''' failed Executar or any error reaches err and returns False without raising.
	''' </summary>
	Public Function funGravarListaNaturezaOcorrencia(parNaturezas As Collection) As Boolean
           Dim cont As New clsContainer

           'INICIO DO BLOCO DE CONTROLE DE ERROS
           On Error GoTo err

           'BACKUP
           Dim CriptoBkp As New CriptoGlobal
           Call CriptoBkp.Inicializar(enuCriptoTabela.NATUREZA_OCORRENCIA)

           cont.AddField("ID", enuContainerDataType.enuInteger)
           cont.AddField("DESCRICAO", enuContainerDataType.enuString)
           cont.AddField("ATIVADA", enuContainerDataType.enuString)
           cont.AddField("ID_NATUREZA", enuContainerDataType.enuInteger)
           cont.AddField("TIPO", enuContainerDataType.enuString)

           Dim natureza As Natureza
           For Each natureza In parNaturezas
               cont.Insert()
               cont.FieldByName("DESCRICAO").AsString = natureza.Descricao
               cont.FieldByName("ATIVADA").AsString = natureza.Ativada
               cont.FieldByName("ID_NATUREZA").AsInteger = natureza.idNatureza
               cont.FieldByName("TIPO").AsString = natureza.Tipo

           Next

           Dim contDB As New clsContainerDB

           contDB.Inicializar("NATUREZA_OCORRENCIA", CType(6, enuBancoFinanceira), CType(512, TipoParametro))
           contDB.CampoID = "ID"
           contDB.CamposChave = "ID_NATUREZA"
           contDB.GeraId = True
           contDB.Servico = enumContainerDBServico.enuUpdateInsert
           contDB.Data.LoadFromContainer(cont, "", False)

           If contDB.Executar() Then
               'BACKUP
               If Not CriptoBkp.GeraEstruturaBackupPeloContainerDBOriginalGravado(contDB) Then
                   Err.Raise(9002, "NaturezaDAO.funGravarListaNaturezaOcorrencia", "Falha indeterminada durante a atualização da integridade")
               End If
               Return True
           End If

           'FIM DO BLOCO DE CONTROLE DE ERROS
err:
           contDB = Nothing
	End Function

	''' <summary>
	''' Selects naturezas of both levels, with the LIKE condition on N.CODIGO appended after the
	''' WHERE that SQLObterNaturezasBase builds.
	''' </summary>
	Public Function SQLObterNaturezaPorCodigo(parCodigoNatureza As String, parTipoBusca As enuTipoBusca) As String
		Return SQLObterNaturezas(parTipoBusca, enuNivelNatureza.Ambas) & " AND N.CODIGO Like " & funSQLAjustaString(parCodigoNatureza) & " "
	End Function
	''' <summary>
	''' With the hierarchy flag on, each row pairs the matching natureza N with one descendant
	''' NFilho. The natureza itself is among them through the self-row written by
	''' GravarNaturezaHierarquia.
	''' </summary>
	Public Function SQLObterNaturezaEFilhosPorCodigo(parCodigoNatureza As String, parTipoBusca As enuTipoBusca) As String
		Return SQLObterNaturezas(parTipoBusca, enuNivelNatureza.Ambas, True) & " AND N.CODIGO Like " & funSQLAjustaString(parCodigoNatureza) & " "
	End Function
	''' <summary>
	''' Builds the core query in a fixed order. First come the fixed columns plus parCampos, then
	''' the join chain NATUREZA, OCORRENCIA, NIVEL, VIGENCIA (date in range), TIPO_ORIGEM, ORIGEM
	''' and TIPO, then parJoin. Last comes the WHERE on glfDataVigencia, type, origin and active
	''' rows, plus parWhere. This method adds the comma before parCampos and the AND before
	''' parWhere, so callers pass neither.
	''' </summary>
	Private Function SQLObterNaturezasBase(parCampos As String, parJoin As String, parWhere As String) As String

		Dim sql As String

           sql = " SELECT N.ID NATUREZAID, " & _
                 "        N.CODIGO," & _
                 "        NO.DESCRICAO," & _
                 "        NO.ATIVADA," & _
                 "        NO.TIPO," & _
                 "        NN.ID NATUREZANIVELID," & _
                 "        NN.NUMERO_NIVEL "

           If parCampos <> "" Then
               sql &= ", " & parCampos
           End If

           sql &= "  FROM NATUREZA N " & _
                 "  INNER JOIN NATUREZA_OCORRENCIA NO " & _
                 "             ON N.ID = NO.ID_NATUREZA " & _
                 "  INNER JOIN NATUREZA_NIVEL NN " & _
                 "             ON NN.ID = N.ID_NATUREZA_NIVEL " & _
                 "  INNER JOIN NATUREZA_VIGENCIA NV " & _
                 "             ON NV.ID = NN.ID_NATUREZA_VIGENCIA " & _
                 "    AND " & funSQLAjustaData_SQLSemConversao(Me.glfDataVigencia) & "  " & _
                 "        BETWEEN NV.DATA_INICIO_VIGENCIA " & _
                 "            AND NV.DATA_FINAL_VIGENCIA " & _
                 "  INNER JOIN NATUREZA_TIPO_ORIGEM TIPOORIGEM " & _
                 "             ON TIPOORIGEM.ID = NV.ID_NATUREZA_TIPO_ORIGEM " & _
                 "  INNER JOIN NATUREZA_ORIGEM ORIGEM " & _
                 "             ON ORIGEM.ID = TIPOORIGEM.ID_NATUREZA_ORIGEM " & _
                 "  INNER JOIN NATUREZA_TIPO TIPO " & _
                 "             ON TIPO.ID = TIPOORIGEM.ID_NATUREZA_TIPO "

		If parJoin <> "" Then
			sql &= parJoin
		End If

           ' The vigency range is checked against the same date used in the join to
           ' NATUREZA_VIGENCIA, so only levels current at glfDataVigencia remain.
           sql &= " WHERE " & funSQLAjustaData_SQLSemConversao(Me.glfDataVigencia) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA "

           sql &= "   AND TIPO.ID = " & CInt(Me.glfTipoNatureza)

           sql &= "   AND ORIGEM.ID = " & CInt(Me.glfOrigemNatureza)

           ' Inactive occurrences never appear in any query built on this base.
           sql &= "   AND NO.ATIVADA = 'S' "

           If parWhere <> "" Then
               sql &= " AND " & parWhere

           End If

           Return sql


       End Function

       ''' <summary>
       ''' Adds no columns, joins or filters: every active natureza of the configured type, origin
       ''' and date, at every level.
       ''' </summary>
       Public Function SQLObterTodasNaturezas() As String

           Return SQLObterNaturezasBase("", "", "")


       End Function

       ''' <summary>
       ''' Siconfi returns both levels; every other origin keeps only NO.TIPO = 'A' rows. The
       ''' variable named where actually holds the whole query.
       ''' </summary>
       Public Function SQLObterTodasNaturezasAnaliticas() As String
           Dim where As String = ""

           If glfOrigemNatureza = enuOrigemNatureza.Siconfi Then
               where = SQLObterNaturezasBase("", "", "")
           Else
               where = SQLObterNaturezasBase("", "", "NO.TIPO = 'A' ")
           End If

           Return where


       End Function

       ''' <summary>
       ''' Adds the relationship table REL, and optionally hierarchy children and a second
       ''' relationship alias REL2, to the base query. parTipoBusca picks the REL join: Relacionadas
       ''' uses an INNER JOIN that drops naturezas without a current relationship, while the other
       ''' values use a LEFT JOIN. parNivelNatureza filters on the level of N.
       ''' </summary>
       Public Function SQLObterNaturezas(parTipoBusca As enuTipoBusca, _
                                         parNivelNatureza As enuNivelNatureza, _
                                         Optional parBuscaHierarquia As Boolean = False) As String
           Dim JOIN As String = ""
           Dim where As String = ""
           Dim aliasNatureza As String
           Dim campos As String

           ' When the hierarchy is searched, REL is joined to the child alias, so the relationship
           ' column belongs to the descendant row rather than to N.
           aliasNatureza = IIf(parBuscaHierarquia, "NFilho", "N")
           ' ID_NATUREZA_RELACIONADA is always selected, from the column Inicializar chose, e.g.
           ' REL.ID_NATUREZA_DESPESA_TORRAVO for Despesa.
           campos = String.Format("REL.{0} ID_NATUREZA_RELACIONADA ", glfCampoRelacionamento)
           ' N is the natureza that matched. NATUREZA_HIERARQUIA expands it to every child, itself
           ' included, and the _FILHO columns describe that child.
           If parBuscaHierarquia Then
               'HIERARQUIA FILHO
               JOIN &= " INNER JOIN NATUREZA_HIERARQUIA NH ON NH.ID_NATUREZA_PAI = N.ID "
               JOIN &= " INNER JOIN NATUREZA NFilho ON NFilho.ID = NH.ID_NATUREZA_FILHO "
               JOIN &= " INNER JOIN NATUREZA_OCORRENCIA NOFilho ON NOFilho.ID_NATUREZA = NFilho.ID "
               JOIN &= " INNER JOIN NATUREZA_NIVEL NNFilho ON NNFilho.ID = NFilho.ID_NATUREZA_NIVEL "
               campos &= ", NFilho.ID NATUREZAID_FILHO "
               campos &= ", NFilho.CODIGO CODIGO_FILHO "
               campos &= ", NOFilho.DESCRICAO DESCRICAO_FILHO "
               campos &= ", NOFilho.ATIVADA ATIVADA_FILHO "
               campos &= ", NOFilho.TIPO TIPO_FILHO "
               campos &= ", NNFilho.ID NATUREZANIVELID_FILHO "
               campos &= ", NNFilho.NUMERO_NIVEL NUMERO_NIVEL_FILHO "
           End If


           ' Each branch opens the ON parenthesis that the BASE_ORIGEM branch below closes, so the
           ' date and origin conditions stay inside the join condition instead of filtering the
           ' WHERE.
           If parTipoBusca = enuTipoBusca.NaoRelacionadas Then
               JOIN &= String.Format(" LEFT JOIN {0} REL ON ({1}.ID = REL.ID_NATUREZA And REL.ID_NATUREZA Is NULL ", glfTabelaRelacionamento, aliasNatureza)
           ElseIf parTipoBusca = enuTipoBusca.Relacionadas Then
               JOIN &= String.Format(" INNER JOIN {0} REL ON ({1}.ID = REL.ID_NATUREZA ", glfTabelaRelacionamento, aliasNatureza)
           Else
               JOIN &= String.Format(" LEFT JOIN {0} REL ON ({1}.ID = REL.ID_NATUREZA ", glfTabelaRelacionamento, aliasNatureza)
           End If

           JOIN &= String.Format(" AND {0} BETWEEN REL.DATA_INICIO_VIGENCIA And REL.DATA_FINAL_VIGENCIA ", funSQLAjustaData_SQLSemConversao(Me.glfDataVigencia))
           ' Same BASE_ORIGEM rule as every relationship query here: 'N' for Usuario, 'S'
           ' otherwise.
           If Me.glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
               JOIN &= "    And REL.BASE_ORIGEM = 'N' ) "
           Else
               JOIN &= "    AND REL.BASE_ORIGEM = 'S' ) "
           End If


           ' REL2 looks for an 'S' row, current at the date, that links the same natureza to the
           ' same related id. With REL2.ID IS NULL below, only REL rows with no identical 'S'
           ' mapping remain. A natureza with no REL row also passes, because REL2 then finds
           ' nothing.
           If parTipoBusca = enuTipoBusca.AlteradoPeloUsuario Then

               JOIN &= String.Format(" LEFT JOIN {0} REL2  ON ( ", glfTabelaRelacionamento)
               JOIN &= String.Format("      REL2.{0} = REL.{1} ", glfCampoRelacionamento, glfCampoRelacionamento)
               JOIN &= String.Format("  AND {0} BETWEEN REL2.DATA_INICIO_VIGENCIA And REL2.DATA_FINAL_VIGENCIA ", funSQLAjustaData_SQLSemConversao(Me.glfDataVigencia))
               JOIN &= "   AND REL2.BASE_ORIGEM = 'S' "
               JOIN &= "   AND REL2.ID_NATUREZA = REL.ID_NATUREZA ) "

           End If


           ' The level filter tests NO.TIPO of N, not of the child alias. Ambas uses 1 = 1 so that
           ' the AND appended to REL2.ID IS NULL, and the one added in SQLObterNaturezasBase,
           ' always follow a valid condition.
           If parNivelNatureza = enuNivelNatureza.Analitica Then
               where = "NO.TIPO = 'A' "
           ElseIf parNivelNatureza = enuNivelNatureza.Sintetica Then
               where = "NO.TIPO = 'S' "
           Else
               where = "1 = 1 "
           End If

           If parTipoBusca = enuTipoBusca.AlteradoPeloUsuario Then
               where &= " AND REL2.ID IS NULL "
           End If

           Return SQLObterNaturezasBase(campos, JOIN, where)

       End Function

	''' <summary>
	''' Returns related ids for a comma-separated list of natureza ids as the UNION ALL of two
	''' selects. The first takes each natureza's own current relationship, once per hierarchy row
	''' under it. It keeps the related id only when, in the data view, that id is a parent with
	''' exactly one child in the hierarchy view. The second serves synthetic naturezas and returns
	''' the parent of each descendant's related id.
	''' </summary>
	Public Function SQLObterNaturezasRelacionadasPorId(parIdNaturezas As String) As String

           Dim sql As String


		sql = " SELECT REL." & glfCampoRelacionamento & " ID_NATUREZA_RELACIONADA "
		' Tables are qualified with glbPrefixoPPA followed by ppa.dbo, while the data view name is
		' used unqualified.
		sql &= "    FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA N "
		sql &= "       INNER JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_HIERARQUIA H "
		sql &= "            ON N.ID = H.ID_NATUREZA_PAI "
		sql &= "       INNER JOIN " & glbPrefixoPPA & "ppa.dbo." & glfTabelaRelacionamento & " REL "
		sql &= "            ON (N.ID = REL.ID_NATUREZA "
		sql &= "                  AND " & funSQLAjustaData(Me.glfDataVigencia)
		sql &= " BETWEEN REL.DATA_INICIO_VIGENCIA AND REL.DATA_FINAL_VIGENCIA "
		If Me.glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
			sql &= "    AND REL.BASE_ORIGEM = 'N' ) "
		Else
			sql &= "    AND REL.BASE_ORIGEM = 'S' ) "
		End If

		' HND keeps data-view rows whose id appears as a parent of exactly one data-view child.
		' Example: a parent with two children present gives a count of 2 and is excluded.
		sql &= "   INNER JOIN (SELECT * "
		sql &= "    FROM " & glfDataViewRelacionamento & " "
		sql &= "    WHERE  " & glfIdNaturezaRelacionamento & " IN (SELECT h." & glfIdNaturezaRelacionamento & "Pai "
		sql &= "     FROM   " & glbPrefixoPPA & "ppa.dbo." & glfPPAHierarquiaRelacionamento & " h "
		sql &= "       INNER JOIN " & glfDataViewRelacionamento & " D "
		sql &= "      ON d." & glfIdNaturezaRelacionamento & " = h." & glfIdNaturezaRelacionamento & " "
		sql &= "      GROUP  BY h." & glfIdNaturezaRelacionamento & "Pai "
		sql &= "     HAVING Count (*) = 1) "
		sql &= "        ) HND "
		sql &= "      ON HND." & glfIdNaturezaRelacionamento & " = REL." & glfCampoRelacionamento & " "

		' Only numbers parsed by funListaIdsNumericos reach the IN list.
		sql &= "   WHERE N.ID IN (" & funListaIdsNumericos(parIdNaturezas) & ")"

		' The result column is named by the first select, ID_NATUREZA_RELACIONADA; the second
		' select only supplies values under that name.
		sql &= " UNION ALL"

		sql &= " SELECT phn." & glfIdNaturezaRelacionamento & "Pai "
		sql &= "    FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA N "
		sql &= "       INNER JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_HIERARQUIA H "
		sql &= "            ON N.ID = H.ID_NATUREZA_PAI "

		sql &= "       INNER JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_OCORRENCIA O "
		sql &= "            ON O.ID_NATUREZA = N.ID"
		' The second branch covers only naturezas whose occurrence type is 'S'.
		sql &= "           And O.TIPO = 'S' "

		sql &= "       INNER JOIN " & glbPrefixoPPA & "ppa.dbo." & glfTabelaRelacionamento & " REL "
		sql &= "            ON (H.ID_NATUREZA_FILHO = REL.ID_NATUREZA "
		sql &= "                  AND " & funSQLAjustaData(Me.glfDataVigencia)
		sql &= " BETWEEN REL.DATA_INICIO_VIGENCIA AND REL.DATA_FINAL_VIGENCIA "

		' BASE_ORIGEM for REL follows the same 'N' versus 'S' rule as in the first select.
		If Me.glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
			sql &= "    AND REL.BASE_ORIGEM = 'N' ) "
			sql &= " LEFT JOIN " & glbPrefixoPPA & "ppa.dbo." & glfTabelaRelacionamento & " ORIG ON (ORIG.ID_NATUREZA = REL.ID_NATUREZA "
			sql &= "    AND " & funSQLAjustaData(Me.glfDataVigencia)
			sql &= " BETWEEN ORIG.DATA_INICIO_VIGENCIA AND ORIG.DATA_FINAL_VIGENCIA "
			sql &= "    AND ORIG.BASE_ORIGEM = 'S' ) "
		Else
			sql &= "    AND REL.BASE_ORIGEM = 'S' ) "
			sql &= " LEFT JOIN " & glbPrefixoPPA & "ppa.dbo." & glfTabelaRelacionamento & " ORIG ON (ORIG.ID_NATUREZA = REL.ID_NATUREZA "
			sql &= "    AND " & funSQLAjustaData(Me.glfDataVigencia)
			sql &= " BETWEEN ORIG.DATA_INICIO_VIGENCIA AND ORIG.DATA_FINAL_VIGENCIA "
			sql &= "    AND ORIG.BASE_ORIGEM = '' )"
		End If


		' phn maps the related id to its parent column, named as the id column with Pai appended,
		' e.g. idNaturezaDespesaPai, and that parent is the value returned.
		sql &= "   INNER JOIN " & glbPrefixoPPA & "ppa.dbo." & glfPPAHierarquiaRelacionamento & " phn "
		sql &= "      ON phn." & glfIdNaturezaRelacionamento & " = REL." & glfCampoRelacionamento & " "

		sql &= "   WHERE N.ID IN (" & funListaIdsNumericos(parIdNaturezas) & ")"


           Return sql

       End Function
       ''' <summary>
       ''' Returns the current relationship of every hierarchy child of each listed natureza,
       ''' self-row included. It has no data-view filter and no synthetic-only condition; the O join
       ''' only requires that N has an occurrence row.
       ''' </summary>
       Public Function SQLObterNaturezasRelacionadasPorId_Simplificado(parIdNaturezas As String) As String

           Dim sql As String


           sql = " SELECT REL." & glfCampoRelacionamento & " ID_NATUREZA_RELACIONADA "
           sql &= "    FROM " & glbPrefixoPPA & "ppa.dbo.NATUREZA N "
           sql &= "       INNER JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_HIERARQUIA H "
           sql &= "            ON N.ID = H.ID_NATUREZA_PAI "
           sql &= "       INNER JOIN " & glbPrefixoPPA & "ppa.dbo.NATUREZA_OCORRENCIA O "
           sql &= "            ON O.ID_NATUREZA = N.ID"
           sql &= "       INNER JOIN " & glbPrefixoPPA & "ppa.dbo." & glfTabelaRelacionamento & " REL "
           sql &= "            ON (H.ID_NATUREZA_FILHO = REL.ID_NATUREZA "
           sql &= "                  AND " & funSQLAjustaData(Me.glfDataVigencia)
           sql &= " BETWEEN REL.DATA_INICIO_VIGENCIA AND REL.DATA_FINAL_VIGENCIA "
           If Me.glfTipoRelacionamento = enuTipoRelacionamento.Usuario Then
               sql &= "    AND REL.BASE_ORIGEM = 'N' ) "
           Else
               sql &= "    AND REL.BASE_ORIGEM = 'S' ) "
           End If

           sql &= "   WHERE N.ID IN (" & funListaIdsNumericos(parIdNaturezas) & ")"

           Return sql
       End Function

       ''' <summary>
       ''' Normalizes a comma-separated id list: blank items are skipped, and every other item must
       ''' parse as a Long with at most a leading sign, else an ArgumentException is thrown.
       ''' Example: " 12, ,-3,+7" becomes "12,-3,7", and "12,a" throws. Null or empty input returns
       ''' an empty string.
       ''' </summary>
       Private Function funListaIdsNumericos(parIds As String) As String
           If String.IsNullOrEmpty(parIds) Then Return ""
           Dim ids As New List(Of String)
           For Each parte As String In parIds.Split(","c)
               Dim texto As String = parte.Trim()
               If texto = "" Then Continue For
               Dim valor As Long
               If Not Long.TryParse(texto, System.Globalization.NumberStyles.AllowLeadingSign, System.Globalization.CultureInfo.InvariantCulture, valor) Then
                   Throw New ArgumentException("Lista de identificadores inválida.", "parIds")
               End If
               ids.Add(valor.ToString(System.Globalization.CultureInfo.InvariantCulture))
           Next
           Return String.Join(",", ids)
       End Function

	''' <summary>
	''' Only returns the DELETE text, which removes NATUREZA_BACKUP rows whose ID no longer exists
	''' in NATUREZA; it does not run it.
	''' </summary>
	Private Function SQLRemoverTodosRegistrosNaturezaBackup() As String
		On Error GoTo Trata_Erro

		SQLRemoverTodosRegistrosNaturezaBackup = "DELETE FROM NATUREZA_BACKUP " & _
		"  WHERE ID NOT IN (SELECT ID FROM NATUREZA)"

		Exit Function

Trata_Erro:
		Err.Raise(Err.Number, Err.Source, Err.Description)

	End Function

	''' <summary>
	''' Same as the natureza backup cleanup, for NATUREZA_OCORRENCIA_BACKUP against
	''' NATUREZA_OCORRENCIA.
	''' </summary>
	Private Function SQLRemoverTodosRegistrosNaturezaOcorrenciaBackup() As String
		On Error GoTo Trata_Erro

		SQLRemoverTodosRegistrosNaturezaOcorrenciaBackup = " DELETE FROM NATUREZA_OCORRENCIA_BACKUP" & _
		" WHERE ID NOT IN (SELECT ID FROM NATUREZA_OCORRENCIA) "
		Exit Function

Trata_Erro:
		Err.Raise(Err.Number, Err.Source, Err.Description)

	End Function

	''' <summary>
	''' Appends one NaturezaNivel per NATUREZA_NIVEL row, across all vigencies and with no ordering,
	''' to the caller's collection. The collection must already exist, and items already in it are
	''' kept. Returns False when the recordset cannot be created; other errors are re-raised.
	''' </summary>
	Public Function ObterTodosNaturezaNivel(parRetornoListaNaturezaNivel As Collection) As Boolean

		On Error GoTo Trata_Erro

		Dim rst As DAORecordset
           Dim SQL As String

           SQL = "     SELECT NN.ID " & _
          "            , NN.NUMERO_NIVEL " & _
          "            , NV.ID_NATUREZA_TIPO_ORIGEM " & _
          "            , NV.DATA_INICIO_VIGENCIA " & _
          "            , NV.DATA_FINAL_VIGENCIA " & _
          "         FROM NATUREZA_NIVEL NN " & _
          "   INNER JOIN NATUREZA_VIGENCIA NV " & _
          "           ON NV.ID = NN.ID_NATUREZA_VIGENCIA "


           If Not supCreateRecordset(SQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpOpenStatic, glbPlataforma, rst) Then
               ObterTodosNaturezaNivel = False
               Exit Function
           End If

           Do While rst.EOF = False

               ' Dim with New inside the loop body runs on each pass, so every row gets its own
               ' object in the collection.
               Dim NaturezaNivel As New NaturezaNivel
               NaturezaNivel.Id = rst("Id").Value
               NaturezaNivel.NumeroNivel = rst("NUMERO_NIVEL").Value
               NaturezaNivel.NaturezaVigencia.ID_NATUREZA_TIPO_ORIGEM = rst("ID_NATUREZA_TIPO_ORIGEM").Value
               NaturezaNivel.NaturezaVigencia.DATA_INICIO_VIGENCIA = rst("DATA_INICIO_VIGENCIA").Value
               NaturezaNivel.NaturezaVigencia.DATA_FINAL_VIGENCIA = rst("DATA_FINAL_VIGENCIA").Value
               parRetornoListaNaturezaNivel.Add(NaturezaNivel)
               rst.MoveNext()

           Loop

           rst.Close()

           ObterTodosNaturezaNivel = True

           Exit Function

Trata_Erro:

           Err.Raise(Err.Number, Err.Source, Err.Description)

       End Function

	''' <summary>
	''' Appends the levels current at glfDataVigencia, the date set by Inicializar, for the given
	''' origin and type, ordered by NUMERO_NIVEL ascending. Unlike ObterTodosNaturezaNivel, it also
	''' reads MASCARA_ATE_NIVEL.
	''' </summary>
	Public Function ObterNaturezaNivel(parIdNaturezaOrigem As enuOrigemNatureza, parIdNaturezaTipo As enuTipoNatureza, parDataVigencia As Date, ByRef parRetornoListaNaturezaNivel As Collection) As Boolean

		On Error GoTo Trata_Erro

		Dim rst As DAORecordset
		Dim SQL As String

		SQL = " SELECT NN.ID " & _
			  "           , NN.NUMERO_NIVEL " & _
			  "           , NV.ID_NATUREZA_TIPO_ORIGEM " & _
			  "           , NN.MASCARA_ATE_NIVEL " & _
			  "           , NV.DATA_INICIO_VIGENCIA " & _
			  "           , NV.DATA_FINAL_VIGENCIA " & _
			  "        FROM NATUREZA_NIVEL NN " & _
			  "       INNER JOIN NATUREZA_VIGENCIA NV " & _
			  "           ON NV.ID = NN.ID_NATUREZA_VIGENCIA " & _
			  "          AND " & funSQLAjustaData(glfDataVigencia) & _
			  "       BETWEEN NV.DATA_INICIO_VIGENCIA  " & _
			  "           AND NV.DATA_FINAL_VIGENCIA  " & _
			  "       INNER JOIN NATUREZA_TIPO_ORIGEM NTO  " & _
			  "       ON NTO.ID =  Nv.ID_NATUREZA_TIPO_ORIGEM" &
			  "       WHERE NTO.ID_NATUREZA_ORIGEM = " & CInt(parIdNaturezaOrigem) &
			  "         AND NTO.ID_NATUREZA_TIPO = " & CInt(parIdNaturezaTipo) &
			  "       OrDER BY NN.NUMERO_NIVEL Asc"


		' A recordset that cannot be created returns False with nothing added.
		If Not supCreateRecordset(SQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpOpenStatic, glbPlataforma, rst) Then
			ObterNaturezaNivel = False
			Exit Function
		End If

		Do While rst.EOF = False

			Dim NaturezaNivel As New NaturezaNivel
			NaturezaNivel.Id = rst("Id").Value
			NaturezaNivel.NumeroNivel = rst("NUMERO_NIVEL").Value
               NaturezaNivel.MascaraAteNivel = rst("MASCARA_ATE_NIVEL").Value
			NaturezaNivel.NaturezaVigencia.ID_NATUREZA_TIPO_ORIGEM = rst("ID_NATUREZA_TIPO_ORIGEM").Value
			NaturezaNivel.NaturezaVigencia.DATA_INICIO_VIGENCIA = rst("DATA_INICIO_VIGENCIA").Value
			NaturezaNivel.NaturezaVigencia.DATA_FINAL_VIGENCIA = rst("DATA_FINAL_VIGENCIA").Value
			parRetornoListaNaturezaNivel.Add(NaturezaNivel)
			rst.MoveNext()

		Loop

		rst.Close()

		ObterNaturezaNivel = True

		Exit Function

Trata_Erro:

		Err.Raise(Err.Number, Err.Source, Err.Description)

	End Function
#Region "De Para"
	''' <summary>
	''' Checks whether at least one user relationship row (BASE_ORIGEM = 'N') exists for the given
	''' origin and type, under the vigency at glfDataVigencia. TOP 1 1 fetches at most one row; a
	''' failed query returns False.
	''' </summary>
	Public Function existeRelacionamentoDeUsuario(parOrigemNatureza As enuOrigemNatureza, parTipoNatureza As enuTipoNatureza) As Boolean

           Dim rst As DAORecordset
           
		Dim SQL As String = "SELECT TOP 1 1"

		If parTipoNatureza = enuTipoNatureza.Receita Then
			SQL &= " FROM NATUREZA_RECEITA_RELACIONAMENTO  Rel"
		ElseIf parTipoNatureza = enuTipoNatureza.Despesa Then
			SQL &= " FROM NATUREZA_DESPESA_RELACIONAMENTO  Rel"
		End If

		SQL &= " JOIN NATUREZA                         Nat ON Rel.ID_NATUREZA             = Nat.ID"
		SQL &= " JOIN NATUREZA_NIVEL                   Niv ON Nat.ID_NATUREZA_NIVEL       = Niv.ID"
		SQL &= " JOIN NATUREZA_VIGENCIA                Vig ON Niv.ID_NATUREZA_VIGENCIA    = Vig.ID" & _
		" AND " & funSQLAjustaData(glfDataVigencia) & _
		"       " & _
		"                                              BETWEEN Vig.DATA_INICIO_VIGENCIA                " & _
		"                                                  AND Vig.DATA_FINAL_VIGENCIA                 "
		SQL &= " JOIN NATUREZA_TIPO_ORIGEM          TpOrig ON vig.ID_NATUREZA_TIPO_ORIGEM = TpOrig.ID"
		SQL &= " JOIN NATUREZA_ORIGEM               Origem ON TpOrig.ID_NATUREZA_ORIGEM   = Origem.ID"
		SQL &= " JOIN NATUREZA_TIPO                   Tipo ON TpOrig.ID_NATUREZA_TIPO     = Tipo.ID"
		SQL &= " WHERE Origem.ID = " & parOrigemNatureza

		SQL &= "   AND Tipo.ID = " & parTipoNatureza

		SQL &= "   AND Rel.BASE_ORIGEM = 'N'"

           If supConsultaSQL(SQL, 128, glbDataBasePAODBC, rst) = False Then
               Return False

           End If
           ' EOF = Not True is EOF = False, so the result is True exactly when a row came back.
           Return rst.EOF = Not True
       End Function

       ''' <summary>
       ''' Loads all naturezas of both levels and every relationship kind for the configured type,
       ''' origin and date, indexed by CODIGO. The LEFT JOIN to the relationship table can return
       ''' one natureza once per matching row, so only the first row per code is kept.
       ''' </summary>
       Public Function RetornaDicionarioNatureza() As Dictionary(Of String, Natureza)

           'Carrega todas as naturezas do sistema
           Dim contSQL As New clsContainer
           contSQL.LoadFromSQL(SQLObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Ambas), glbDataBasePAODBC, 0, False)
           Dim Natureza As Natureza

           Dim drcNaturezas As New Dictionary(Of String, Natureza)
           Do Until contSQL.EOF
               ' A code already present is skipped, so later duplicate rows never overwrite the
               ' first Natureza.
               If (drcNaturezas.ContainsKey(contSQL.FieldByName("CODIGO").AsString)) Then

               Else
                   Natureza = New Natureza
                   Natureza.idNatureza = contSQL.FieldByName("NATUREZAID").AsInteger
                   Natureza.CodigoNatureza = contSQL.FieldByName("CODIGO").AsString
                   Natureza.Descricao = contSQL.FieldByName("DESCRICAO").AsString
                   Natureza.Ativada = contSQL.FieldByName("ATIVADA").AsString
                   Natureza.Tipo = contSQL.FieldByName("TIPO").AsString
                   Natureza.IdNaturezaNivel = contSQL.FieldByName("NATUREZANIVELID").AsInteger
                   Natureza.NumeroNivel = contSQL.FieldByName("NUMERO_NIVEL").AsInteger
                   drcNaturezas.Add(Natureza.CodigoNatureza, Natureza)
               End If
               contSQL.MoveNext()
           Loop
           Return drcNaturezas
       End Function

       ''' <summary>
       ''' Same query as RetornaDicionarioNatureza but keeps every row, so a natureza with several
       ''' current relationship rows appears once per row. A failed query returns an empty list
       ''' rather than Nothing.
       ''' </summary>
       Public Function ObterTodos() As ICollection(Of Natureza)
           Dim lstRetorno As New List(Of Natureza)
           Dim naturezasRst As DAORecordset
           If supConsultaSQL(SQLObterNaturezas(enuTipoBusca.Todas, enuNivelNatureza.Ambas), 0, glbDataBasePAODBC, naturezasRst) = False Then
               Return lstRetorno
           Else
               Dim Natureza As Natureza

               Do While naturezasRst.EOF = False
                   Natureza = New Natureza
                   Natureza.idNatureza = naturezasRst("NATUREZAID").Value
                   Natureza.CodigoNatureza = naturezasRst("CODIGO").Value.ToString()
                   Natureza.Descricao = naturezasRst("DESCRICAO").Value.ToString()
                   Natureza.Ativada = naturezasRst("ATIVADA").Value.ToString()
                   Natureza.Tipo = naturezasRst("TIPO").Value.ToString()
                   Natureza.IdNaturezaNivel = naturezasRst("NATUREZANIVELID").Value
                   Natureza.NumeroNivel = naturezasRst("NUMERO_NIVEL").Value
                   lstRetorno.Add(Natureza)
                   naturezasRst.MoveNext()

               Loop
               naturezasRst.Close()
           End If

           Return lstRetorno
       End Function

	''' <summary>
	''' Reads one natureza by ID under the vigency of parVigencia, without the type, origin and
	''' ATIVADA filters of SQLObterNaturezasBase. On query failure or no row it returns a new,
	''' unfilled Natureza rather than Nothing, so callers must check its fields.
	''' </summary>
	Public Function ObterNaturezaporID(parNaturezaID As Integer, parVigencia As Date) As Natureza

           Dim rst As DAORecordset
           Dim Natureza As New Natureza
		'Carrega todas as naturezas do sistema


		If supConsultaSQL(" SELECT N.ID NATUREZAID, " & _
			  "        N.CODIGO," & _
			  "        NO.DESCRICAO," & _
			  "        NO.ATIVADA," & _
			  "        NO.TIPO," & _
			  "        NN.ID NATUREZANIVELID," & _
			  "        NN.NUMERO_NIVEL " &
                 "  FROM NATUREZA N                                                  " &
                 "  INNER JOIN NATUREZA_OCORRENCIA NO                                " &
                 "             ON N.ID = NO.ID_NATUREZA                              " &
                 "  INNER JOIN NATUREZA_NIVEL NN                                     " &
                 "             ON NN.ID = N.ID_NATUREZA_NIVEL                        " &
                 "  INNER JOIN NATUREZA_VIGENCIA NV                                  " &
                 "             ON NV.ID = NN.ID_NATUREZA_VIGENCIA                    " &
                 "    AND " & funSQLAjustaData_SQLSemConversao(parVigencia) & "                  " &
                 "        BETWEEN NV.DATA_INICIO_VIGENCIA                            " &
                 "            AND NV.DATA_FINAL_VIGENCIA                             " &
                 "  INNER JOIN NATUREZA_TIPO_ORIGEM TIPOORIGEM                       " &
                 "             ON TIPOORIGEM.ID = NV.ID_NATUREZA_TIPO_ORIGEM         " &
                 "  INNER JOIN NATUREZA_ORIGEM ORIGEM                                " &
                 "             ON ORIGEM.ID = TIPOORIGEM.ID_NATUREZA_ORIGEM          " &
                 "  INNER JOIN NATUREZA_TIPO TIPO                                    " &
                 "             ON TIPO.ID = TIPOORIGEM.ID_NATUREZA_TIPO              " &
                 " WHERE " & funSQLAjustaData_SQLSemConversao(parVigencia) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA " &
                 "   AND N.ID = " & parNaturezaID _
            , 512, glbDataBasePAODBC, rst) = False Then
               Return Natureza

		End If

		If rst.EOF = True Then
			rst.Close()
			Return Natureza
		End If

		Natureza.idNatureza = rst("NATUREZAID").Value
		Natureza.CodigoNatureza = rst("CODIGO").Value.ToString()
		Natureza.Descricao = rst("DESCRICAO").Value.ToString()
		Natureza.Ativada = rst("ATIVADA").Value.ToString()
		Natureza.Tipo = rst("TIPO").Value.ToString()
		Natureza.IdNaturezaNivel = rst("NATUREZANIVELID").Value
		Natureza.NumeroNivel = rst("NUMERO_NIVEL").Value


		rst.Close()
		Return Natureza

	End Function
       Public Function InsereDeParaTipo(parTipoOrigemNatureza As TipoOrigemNatureza, parExercicioDe As Short, parExercicioPara As Short) As Integer
           Dim Cont As New clsContainerDB
           Call Cont.Inicializar("DE_PARA_NATUREZA_TIPO", CType(6, enuBancoFinanceira), CType(512, TipoParametro))
           Cont.CamposChave = "TIPO_ORIGEM,EXERCICIO_DE,EXERCICIO_PARA"
           Cont.CampoID = "ID"
           Cont.GeraId = True
           Cont.Servico = enumContainerDBServico.enuUpdateInsert

           Try

               Cont.Item("TIPO_ORIGEM").AsString = CInt(parTipoOrigemNatureza)
               Cont.Item("EXERCICIO_DE").AsString = parExercicioDe
               Cont.Item("EXERCICIO_PARA").AsString = parExercicioPara

               If Cont.Executar() = False Then
                   GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar a Tipo De Para")
               End If

               Dim id As Integer = Cont.Item("ID").AsInteger

               ' When the container already holds a positive ID, the extra identity query is
               ' skipped.
               If id > 0 Then Return id

               Return supValorSQL("SELECT @@IDENTITY AS ID", 512, glbDataBasePAODBC, "ID", -1)
           Catch ex As Exception
               GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
               Return -1
           End Try

       End Function

	''' <summary>
	''' Stages one row per tuple, with Item1 as NATUREZA_DE, Item2 as NATUREZA_PARA and
	''' parIdTipoDePara as the header id. It then upserts them keyed by NATUREZA_DE and
	''' NATUREZA_PARA in one Executar call. Exceptions are passed on and return False.
	''' </summary>
	Public Function InsereListaDePara(parIdTipoDePara As Integer, parListaDeParaNatureza As List(Of Tuple(Of String, String))) As Boolean
           Dim contDb As New clsContainerDB
           Dim cont As New clsContainer
           Call contDb.Inicializar("DE_PARA_NATUREZA", CType(6, enuBancoFinanceira), CType(512, TipoParametro))
           contDb.CamposChave = "NATUREZA_DE,NATUREZA_PARA"
           contDb.CampoID = "ID"
           contDb.GeraId = True
           contDb.Servico = enumContainerDBServico.enuUpdateInsert
           
           cont.AddField("ID", enuContainerDataType.enuInteger)
           cont.AddField("DE_PARA_TIPO", enuContainerDataType.enuInteger)
           cont.AddField("NATUREZA_DE", enuContainerDataType.enuString)
           cont.AddField("NATUREZA_PARA", enuContainerDataType.enuString)

           Try

               For Each DeParaTupla As Tuple(Of String, String) In parListaDeParaNatureza
                   cont.Insert()
                   cont.FieldByName("DE_PARA_TIPO").AsString = parIdTipoDePara
                   cont.FieldByName("NATUREZA_DE").AsString = DeParaTupla.Item1
                   cont.FieldByName("NATUREZA_PARA").AsString = DeParaTupla.Item2
               Next
               contDb.Data.LoadFromContainer(cont, "", False)

               If contDb.Executar() = False Then
                   GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar a De Para")
               End If

               Return True

           Catch ex As Exception
               GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
               Return False
           End Try

       End Function

	''' <summary>
	''' Returns a new container loaded with the NATUREZA_DE/NATUREZA_PARA pairs under the header
	''' that matches the origin type and both exercises; for a match it uses the same keys
	''' InsereDeParaTipo writes.
	''' </summary>
	Public Function ObterListaDeParaNatureza(parTipoOrigemNatureza As TipoOrigemNatureza, parExercicioDe As Short, parExercicioPara As Short) As SULibrary.clsContainer
		Dim rst As DAORecordset
		supConsultaSQL("  SELECT DPN.NATUREZA_DE, DPN.NATUREZA_PARA " & _
		 "   FROM DE_PARA_NATUREZA_TIPO DPNT " & _
		 "  INNER JOIN DE_PARA_NATUREZA DPN ON DPN.DE_PARA_TIPO = DPNT.ID " & _
		 String.Format(" WHERE DPNT.TIPO_ORIGEM = {0} ", CInt(parTipoOrigemNatureza)) & _
		 String.Format("   AND DPNT.EXERCICIO_DE = {0} ", parExercicioDe) & _
		 String.Format("   AND DPNT.EXERCICIO_PARA = {0} ", parExercicioPara), 512, glbDataBasePAODBC, rst)

		ObterListaDeParaNatureza = New clsContainer
		ObterListaDeParaNatureza.LoadFromRecordset(rst, False)

       End Function
#End Region

   End Class
