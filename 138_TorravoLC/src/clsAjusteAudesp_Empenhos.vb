' Loads, filters, edits and saves the links between pedidos de empenho and an AJUSTEAUDESP header
' for one contractual instrument. Inicializa queries the empenhos tied to the instrument and joins
' any existing AJUSTEAUDESP_EMPENHOS rows. It then keeps a row only when at least one expense
' check returns True. Callers move through the rows, change FL_RELACIONA_AJUSTE, and remove rows.
' Grava then writes updates, inserts and pending deletions, and calls Inicializa again with the
' stored parameters after an insert. Inicializa must run before Grava, because Grava reuses what
' Inicializa stored. The remaining public functions act on the database directly and leave the
' loaded rows untouched.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports SULibrary
Imports [AS].Comum

Public Class clsAjusteAudesp_Empenhos 
    ''' <summary>
    ''' Working set of rows. Its current-record position is shared by every property, by Delete and
    ''' by the loops in Inicializa and Grava, so moving the cursor changes what they all read.
    ''' </summary>
    Private glfDados As New SULibrary.clsContainer
    ''' <summary>
    ''' Foreign key stamped on rows created by Insert. Inicializa sets it, and Grava sets it again
    ''' from its own argument.
    ''' </summary>
    Private glfFK_AjusteAudesp As Integer = 0
    ''' <summary>
    ''' These fields and glfID_ProcessoLicitatorio keep the arguments of the last Inicializa, so
    ''' Grava can reload with exactly the same filter.
    ''' </summary>
    Private glfdtAnoInstrumentoContratual As Short
    Private glfnrInstrumentoContratual As Integer
    Private glfCdUnidadeGestora As Integer
    Private glfNrTermoAditivo As Integer
    ''' <summary>
    ''' Rows removed from glfDados that already exist in the database (PKID &gt; 0). Grava issues
    ''' one DELETE per entry, and the list is emptied after a successful load or save.
    ''' </summary>
    Private glfItensExcluidos As New SULibrary.clsContainer
    Private glfID_ProcessoLicitatorio As Integer

    ''' <summary>
    ''' Exposes the container's cursor position, so setting it selects the row every other property
    ''' reads.
    ''' </summary>
    Public Property Index() As Integer
        Get
            Index = glfDados.Index
        End Get
        Set(ByVal vNewValue As Integer)
            glfDados.Index = vNewValue
        End Set
    End Property

    Public ReadOnly Property EOF() As Boolean
        Get
            EOF = glfDados.EOF
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = glfDados.Count
        End Get
    End Property

    ''' <summary>
    ''' Appends a row and sets only its FK_AJUSTEAUDESP. Grava inserts any row whose PKID is not
    ''' greater than zero, so a row added here becomes an INSERT on save.
    ''' </summary>
    Public Sub Insert()
        glfDados.Insert()
        glfDados.FieldByName("FK_AJUSTEAUDESP").AsInteger = glfFK_AjusteAudesp
    End Sub

    ''' <summary>
    ''' Copies the current row into the pending-deletion list before deleting it, because the data
    ''' is gone afterwards. Rows never saved (PKID 0) are simply dropped, since there is nothing to
    ''' delete in the database.
    ''' </summary>
    Public Sub Delete()
        If Me.PKID > 0 Then
            glfItensExcluidos.Insert()
            glfItensExcluidos.LoadRecordFromContainer(glfDados)
        End If
        glfDados.Delete()
    End Sub

    ''' <summary>
    ''' The "PKID &gt; 0" filter copies only saved rows into the pending-deletion list before the
    ''' working set is cleared.
    ''' </summary>
    Public Sub DeleteAll()
        glfItensExcluidos.LoadFromContainer(glfDados, "PKID > 0", True)
        glfDados.DeleteAll()
    End Sub

    Public Sub MoveFirst()
        glfDados.MoveFirst()
    End Sub

    Public Sub MoveLast()
        glfDados.MoveLast()
    End Sub

    Public Sub MoveNext()
        glfDados.MoveNext()
    End Sub

    Public Sub MovePrevious()
        glfDados.MovePrevious()
    End Sub

    ''' <summary>
    ''' Rows from the main query with no matching AJUSTEAUDESP_EMPENHOS row have no P.PKID. The code
    ''' treats PKID 0 as "not yet saved" both here and in Grava.
    ''' </summary>
    Public ReadOnly Property PKID() As Integer
        Get
            PKID = glfDados.FieldByName("PKID").AsInteger
        End Get
    End Property

    Public ReadOnly Property FK_AJUSTEAUDESP() As Integer
        Get
            FK_AJUSTEAUDESP = glfDados.FieldByName("FK_AJUSTEAUDESP").AsInteger
        End Get
    End Property

    Public ReadOnly Property DT_ANO_EMPENHO() As Short
        Get
            DT_ANO_EMPENHO = glfDados.FieldByName("DT_ANO_EMPENHO").AsInteger
        End Get
    End Property

    Public ReadOnly Property NR_EMPENHO() As Integer
        Get
            NR_EMPENHO = glfDados.FieldByName("NR_EMPENHO").AsInteger
        End Get
    End Property

    ''' <summary>
    ''' The only writable data field. The load query turns a missing link value into 'N', Inicializa
    ''' may preset it to 'S', and Grava writes it back as a character value.
    ''' </summary>
    Public Property FL_RELACIONA_AJUSTE() As String
        Get
            FL_RELACIONA_AJUSTE = glfDados.FieldByName("FL_RELACIONA_AJUSTE").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("FL_RELACIONA_AJUSTE").AsString = value
        End Set
    End Property

    Public ReadOnly Property idTipoEmpenho() As Short
        Get
            idTipoEmpenho = glfDados.FieldByName("idTipoEmpenho").AsInteger
        End Get
    End Property

    Public ReadOnly Property cdDespesa() As Integer
        Get
            cdDespesa = glfDados.FieldByName("cdDespesa").AsInteger
        End Get
    End Property

    ''' <summary>
    ''' Sum of distinct item totals for the same process, unit, supplier and empenho, taken from the
    ''' correlated subquery in Inicializa. DISTINCT stops identical view lines from being counted
    ''' twice.
    ''' </summary>
    Public ReadOnly Property vlTotal() As Decimal
        Get
            vlTotal = glfDados.FieldByName("vlTotal").AsCurrency
        End Get
    End Property

    Public ReadOnly Property nrEmpenhoCP() As Integer
        Get
            nrEmpenhoCP = glfDados.FieldByName("nrEmpenhoCP").AsInteger
        End Get
    End Property

    ''' <summary>
    ''' Returns True only when the main load succeeds and every per-row query succeeds. If a per-row
    ''' query fails, it exits with False, leaving glfDados partly filtered and glfItensExcluidos not
    ''' cleared.
    ''' </summary>
    Public Function Inicializa(ByVal pardtAnoInstrumentoContratual As Short, ByVal parnrInstrumentoContratual As Integer, ByVal parcdUnidadeGestora As Integer, ByVal parnrTermoAditivo As Integer, ByVal parFK_AJUSTEAUDESP As Integer, ByVal parID_ProcessoLicitatorio As Integer) As Boolean
        Dim rsContratos As DAORecordset = Nothing
        Dim Query As String = Nothing
        Dim primeiraDespesaAlterada As Boolean
        Dim processoLicitatorio As clsDespesa


        Inicializa = False

        ' Stored first so that Insert and a later Grava use the same header key and filter even if
        ' the load fails.
        Me.glfFK_AjusteAudesp = parFK_AJUSTEAUDESP
        Me.glfdtAnoInstrumentoContratual = pardtAnoInstrumentoContratual
        Me.glfnrInstrumentoContratual = parnrInstrumentoContratual
        Me.glfCdUnidadeGestora = parcdUnidadeGestora
        Me.glfNrTermoAditivo = parnrTermoAditivo
        Me.glfID_ProcessoLicitatorio = parID_ProcessoLicitatorio

        ' Builds one row per empenho in DATAVIEW_PEDIDOEMPENHO that belongs to the instrument's
        ' process and supplier with instrument type 1. It left-joins the matching adjustment
        ' header and any existing link row, so empenhos not yet linked still appear with a null
        ' PKID.
        Query = Query + "SELECT P.PKID,"
        Query = Query + "       P.FK_AJUSTEAUDESP,"
        Query = Query + "       D.dtAnoEmpenho AS DT_ANO_EMPENHO,"
        Query = Query + "       D.nrEmpenho AS NR_EMPENHO,"
        Query = Query + "       COALESCE(P.FL_RELACIONA_AJUSTE, 'N') AS FL_RELACIONA_AJUSTE,"
        Query = Query + "       D.idTipoEmpenho,"
        Query = Query + "       D.cdDespesa,"
        ' The correlated subquery reads columns of D, such as dtanoprocesso and cdfornecedor,
        ' which is why those columns also appear in the GROUP BY.
        Query = Query + " 	(Select SUM(vlTotalItem) "
        Query = Query + " 	   FROM (Select DISTINCT PE.dtAnoEmpenho, Pe.nrEmpenho, pe.idTipoEmpenho, pe.Lote ,pe.nrItem, PE.vltotalitem "
        Query = Query + "                FROM dataview_pedidoempenho PE "
        Query = Query + "               WHERE PE.dtanoprocesso = D.dtanoprocesso "
        Query = Query + "                 And PE.cdtipoprocesso = D.cdtipoprocesso"
        Query = Query + "                 And PE.nrprocesso = D.nrprocesso "
        Query = Query + "                 And PE.cdunidadegestora = D.cdunidadegestora"
        Query = Query + "                 And PE.cdfornecedor = D.cdfornecedor "
        Query = Query + "                 And PE.nrempenho = D.nrempenho"
        Query = Query + "                 And PE.dtanoempenho = D.dtanoempenho)CONTRATOSDIFERENTES"
        Query = Query + " 		) As vlTotal, "
        Query = Query + "       D.nrEmpenhoCP"
        Query = Query + "  FROM DATAVIEW_PEDIDOEMPENHO D"
        Query = Query + " INNER JOIN PROCESSOLICITATORIO PL"
        Query = Query + "    ON PL.dtAnoProcesso = D.dtAnoProcesso"
        Query = Query + "   AND PL.cdTipoProcesso = D.cdTipoProcesso"
        Query = Query + "   AND PL.nrProcesso = D.nrProcesso"
        Query = Query + " INNER JOIN INSTRUMENTOCONTRATUAL IC"
        Query = Query + "    ON IC.dtAnoProcesso = D.dtAnoProcesso"
        Query = Query + "   AND IC.cdTipoProcesso = D.cdTipoProcesso"
        Query = Query + "   AND IC.nrProcesso = D.nrProcesso"
        Query = Query + "   AND IC.cdFornecedor = D.cdFornecedor"
        Query = Query + "   AND IC.dtAnoInstrumentoContratual = " & pardtAnoInstrumentoContratual
        Query = Query + "   AND IC.nrInstrumentoContratual = " & parnrInstrumentoContratual
        Query = Query + "   AND IC.tpInstrumentoContratual = " & 1
        Query = Query + "   AND IC.cdUnidadeGestora = " & parcdUnidadeGestora
        Query = Query + "  LEFT JOIN AJUSTEAUDESP A"
        ' The header type depends on the additive term. For parnrTermoAditivo = 0 the join uses
        ' CD_TP_AJUSTE = 1 and NR_TERMO_ADITIVO IS NULL. For parnrTermoAditivo = 3 it uses
        ' CD_TP_AJUSTE = 2 and NR_TERMO_ADITIVO = 3.
        Query = Query + "    ON A.CD_TP_AJUSTE = " & If(parnrTermoAditivo = 0, 1, 2)
        Query = Query + "   AND A.CD_UNIDADE_GESTORA = IC.cdUnidadeGestora"
        Query = Query + "   AND A.DT_ANO_PROCESSO = IC.dtAnoProcesso"
        Query = Query + "   AND A.NR_PROCESSO = IC.nrProcesso"
        Query = Query + "   AND A.CD_TIPO_PROCESSO = IC.cdTipoProcesso"
        Query = Query + "   AND A.DT_ANO_INSTRUMENTO_CONTRATUAL = IC.dtAnoInstrumentoContratual"
        Query = Query + "   AND A.NR_INSTRUMENTO_CONTRATUAL = IC.nrInstrumentoContratual"
        If parnrTermoAditivo <> 0 Then
            Query = Query + "   AND A.NR_TERMO_ADITIVO = " & parnrTermoAditivo
        Else
            Query = Query + "   AND A.NR_TERMO_ADITIVO IS NULL"
        End If
        ' Matches only header rows with no empenho year or number of their own.
        Query = Query + "   AND A.DT_ANO_EMPENHO IS NULL"
        Query = Query + "   AND A.NR_EMPENHO IS NULL"
        Query = Query + "  LEFT JOIN AJUSTEAUDESP_EMPENHOS P"
        Query = Query + "    ON P.FK_AJUSTEAUDESP = A.PKID"
        Query = Query + "   AND P.DT_ANO_EMPENHO = D.dtAnoEmpenho"
        Query = Query + "   AND P.NR_EMPENHO = D.nrEmpenho"
        ' Keeps a view row only if its lot and item appear among the contract items of this
        ' instrument and supplier.
        Query = Query + " WHERE EXISTS(SELECT TOP 1 CI.NR_ITEM"
        Query = Query + "                FROM CONTRATO_ITEM CI"
        Query = Query + "               WHERE CI.DT_ANO_INSTRUMENTO_CONTRATUAL = IC.dtAnoInstrumentoContratual"
        Query = Query + "                 AND CI.NR_INSTRUMENTO_CONTRATUAL = IC.nrInstrumentoContratual"
        Query = Query + "                 AND CI.TP_INSTRUMENTO_CONTRATUAL = IC.tpInstrumentoContratual"
        Query = Query + "                 AND CI.CD_UG = IC.cdUnidadeGestora"
        Query = Query + "                 AND CI.CD_FORNECEDOR = IC.cdFornecedor"
        Query = Query + "                 AND CI.NR_LOTE = D.Lote"
        Query = Query + "                 AND CI.NR_ITEM = D.nrItem)"
        ' For additive terms, extends the WHERE clause with a reinforcement-type test and an
        ' alternative test. That test matches the row's expense, resource source and application
        ' against the DESPESA linked through the INSCON tables to parID_ProcessoLicitatorio with
        ' occurrence code 2.
        If parnrTermoAditivo <> 0 Then
            Query = Query + "  AND D.idTipoEmpenho = " + CInt(enuTipoPedidoEmpenhoNovo.Reforco).ToString
            Query = Query + "  Or (D.cdDespesa = (SELECT DESPESA.cdDespesa"
            Query = Query + "		            	 FROM INSCON_DESPESA"
            Query = Query + "                     INNER JOIN INSCON_DESPESA_OCORRENCIA  ON INSCON_DESPESA_OCORRENCIA.ID_INSCON_DESPESA = INSCON_DESPESA.id"
            Query = Query + "                     INNER JOIN INSCON_OCORRENCIA ON INSCON_OCORRENCIA.ID =  INSCON_DESPESA_OCORRENCIA.ID_INSCON_OCORRENCIA"
            Query = Query + "                     INNER JOIN DESPESA ON DESPESA.ID = INSCON_DESPESA.ID_DESPESA"
            Query = Query + "                     WHERE ID_PROCESSOLICITATORIO = " & parID_ProcessoLicitatorio
            Query = Query + "      			      AND INSCON_OCORRENCIA.codigo = " & 2
            Query = Query + "          			  AND DESPESA.cdDespesa = D.cdDespesa"
            Query = Query + "             		  AND DESPESA.cdFonteRecurso = D.cdFonteRecurso"
            Query = Query + "			              AND DESPESA.cdAplicacao = D.cdAplicacao"
            Query = Query + "			          )"
            Query = Query + "    )"
        End If
        ' Grouping collapses the many item lines of one empenho into a single row. The extra D
        ' columns are needed because the vlTotal subquery references them.
        Query = Query + " GROUP BY P.PKID,"
        Query = Query + "          P.FK_AJUSTEAUDESP,"
        Query = Query + "          D.dtAnoEmpenho,"
        Query = Query + "          D.nrEmpenho,"
        Query = Query + "          P.FL_RELACIONA_AJUSTE,"
        Query = Query + "          D.idTipoEmpenho,"
        Query = Query + "          D.cdDespesa,"
        Query = Query + "          D.nrEmpenhoCP"
        Query = Query + "          ,D.dtAnoProcesso"
        Query = Query + "          ,D.cdTipoProcesso"
        Query = Query + "          ,D.nrProcesso"
        Query = Query + "          ,D.cdUnidadeGestora"
        Query = Query + "          ,D.cdFornecedor"
        If glfDados.LoadFromSQL(Query) Then
            ' Presets the link for the simple case: no additive term, exactly one empenho, no
            ' saved link (PKID 0) and a non-blank nrEmpenhoCP. That row gets FL_RELACIONA_AJUSTE =
            ' "S" in memory, and it is persisted only when Grava runs.
            If parnrTermoAditivo = 0 And glfDados.Count = 1 Then
                glfDados.MoveFirst()
                If glfDados.FieldByName("PKID").AsInteger = 0 And Trim(glfDados.FieldByName("nrEmpenhoCP").AsString) <> String.Empty Then
                    glfDados.FieldByName("FL_RELACIONA_AJUSTE").AsString = "S"
                End If
            End If
            ' One clsDespesa instance serves every check for every row.
            processoLicitatorio = New clsDespesa
            ' Each loaded empenho is kept (MoveNext) when any check returns True and removed
            ' otherwise. A removed row is not followed by MoveNext, so the loop relies on the
            ' container's position after Delete.
            glfDados.MoveFirst()
            While Not glfDados.EOF
                ' Reset per row. A row whose contract query returns no records therefore stays
                ' False and is deleted.
                primeiraDespesaAlterada = False
                Query = Nothing
                ' Pairs every contract item's earlier expense, source and application with the
                ' expense data the empenho now carries, restricted to this instrument and the
                ' current row's empenho year and number.
                Query = Query + "SELECT DISTINCT IC.dtAnoProcesso"
                Query = Query + "     , IC.cdTipoProcesso"
                Query = Query + "     , IC.nrProcesso"
                Query = Query + "     , IC.ID_PROCESSOLICITATORIO "
                Query = Query + "     , CI.DT_ANO_EXERCICIO AS dtAnoExercicioAnterior"
                Query = Query + "     , CI.CD_DESPESA AS cdDespesaAnterior"
                Query = Query + "     , CI.CD_FONTE_RECURSO AS cdFonteRecursoAnterior"
                Query = Query + "     , CI.CD_APLICACAO AS cdAplicacaoAnterior"
                Query = Query + "     , D.dtAnoEmpenho AS dtAnoExercicioNovo"
                Query = Query + "     , D.cdDespesa AS cdDespesaNova"
                Query = Query + "     , D.cdFonteRecurso AS cdFonteRecursoNova"
                Query = Query + "     , D.cdAplicacao AS cdAplicacaoNova"
                Query = Query + "     , D.idTipoEmpenho"
                Query = Query + "  FROM CONTRATO_ITEM CI"
                Query = Query + " INNER JOIN INSTRUMENTOCONTRATUAL IC"
                Query = Query + "    ON IC.dtAnoInstrumentoContratual = CI.DT_ANO_INSTRUMENTO_CONTRATUAL"
                Query = Query + "   AND IC.nrInstrumentoContratual = CI.NR_INSTRUMENTO_CONTRATUAL"
                Query = Query + "   AND IC.tpInstrumentoContratual = CI.TP_INSTRUMENTO_CONTRATUAL"
                Query = Query + "   AND IC.cdUnidadeGestora = CI.CD_UG"
                Query = Query + "   AND IC.cdFornecedor = CI.CD_FORNECEDOR"
                Query = Query + " INNER JOIN DATAVIEW_PEDIDOEMPENHO D"
                Query = Query + "    ON D.dtAnoProcesso = IC.dtAnoProcesso"
                Query = Query + "   AND D.cdTipoProcesso = IC.cdTipoProcesso"
                Query = Query + "   AND D.nrProcesso = IC.nrProcesso"
                Query = Query + "   AND D.cdFornecedor = CI.CD_FORNECEDOR"
                Query = Query + "   AND D.Lote = CI.NR_LOTE"
                Query = Query + "   AND D.nrItem = CI.NR_ITEM"
                Query = Query + " WHERE CI.DT_ANO_INSTRUMENTO_CONTRATUAL = " & pardtAnoInstrumentoContratual
                Query = Query + "   AND CI.NR_INSTRUMENTO_CONTRATUAL = " & parnrInstrumentoContratual
                Query = Query + "   AND CI.TP_INSTRUMENTO_CONTRATUAL = " & 1
                Query = Query + "   AND CI.CD_UG = " & parcdUnidadeGestora
                Query = Query + "   AND D.dtAnoEmpenho = " & glfDados.FieldByName("DT_ANO_EMPENHO").AsInteger
                Query = Query + "   AND D.nrEmpenho = " & glfDados.FieldByName("NR_EMPENHO").AsInteger
                ' A failed lookup ends Inicializa with False; rows already removed stay removed.
                If Not supConsultaSQL(Query, 0, glbDataBaseODBC, rsContratos) Then
                    Exit Function
                End If
                rsContratos.MoveFirst()
                While Not rsContratos.EOF
                    ' First check compares the contract item's earlier expense with the empenho's
                    ' current one. True stops the scan of remaining records and keeps the row.
                    primeiraDespesaAlterada = processoLicitatorio.EhMesmaDespesa(rsContratos("dtAnoProcesso").Value,
                                                                                 rsContratos("cdTipoProcesso").Value,
                                                                                 rsContratos("NrProcesso").Value,
                                                                                 rsContratos("dtAnoExercicioAnterior").Value,
                                                                                 rsContratos("cdDespesaAnterior").Value,
                                                                                 rsContratos("cdFonteRecursoAnterior").Value,
                                                                                 rsContratos("cdAplicacaoAnterior").Value,
                                                                                 rsContratos("dtAnoExercicioNovo").Value,
                                                                                 rsContratos("cdDespesaNova").Value,
                                                                                 rsContratos("cdFonteRecursoNova").Value,
                                                                                 rsContratos("cdAplicacaoNova").Value)
                    If primeiraDespesaAlterada Then
                        Exit While
                    End If

                    ' Second check passes the process ID, the empenho year and the new expense
                    ' codes. True keeps the row.
                    primeiraDespesaAlterada = processoLicitatorio.HouveManutencaoDespesaAposHomologacao(rsContratos("ID_PROCESSOLICITATORIO").Value,
                                                                                                        glfDados.FieldByName("DT_ANO_EMPENHO").AsInteger,
                                                                                                        True,
                                                                                                        rsContratos("cdDespesaNova").Value,
                                                                                                        rsContratos("cdFonteRecursoNova").Value,
                                                                                                        rsContratos("cdAplicacaoNova").Value)


                    If primeiraDespesaAlterada Then
                        Exit While
                    End If

                    ' Third check follows the year-rollover chain of the new expense backwards.
                    primeiraDespesaAlterada = VerificaDespesaAnteriorVirada(glfDados.FieldByName("DT_ANO_EMPENHO").AsInteger, rsContratos("cdDespesaNova").Value, rsContratos("ID_PROCESSOLICITATORIO").Value)

                    If primeiraDespesaAlterada Then
                        Exit While
                    End If

                    ' For a reinforcement, the comparison is repeated against the expense of the
                    ' parent pedido de empenho.
                    If rsContratos.Item("idTipoEmpenho").Value = enuTipoPedidoEmpenhoNovo.Reforco Then
                        'Reforco de cotacao precisa verificar o reforco original para verificar
                        'se houve mudanca de despesa.
                        Using qyPedidoEmpenhoPai = New clsQuery

                            qyPedidoEmpenhoPai.Append("SELECT PE.ANO AS ANO_PEDIDO_EMPENHO,")
                            qyPedidoEmpenhoPai.Append("	   D.cdDespesa AS CODIGO_DESPESA,")
                            qyPedidoEmpenhoPai.Append("	   FR.cdFonteRecurso AS CODIGO_FONTE_RECURSO,")
                            qyPedidoEmpenhoPai.Append("	   CA.cdAplicacao AS CODIGO_APLICACAO")
                            qyPedidoEmpenhoPai.Append("FROM PEDIDO_EMPENHO PE")
                            qyPedidoEmpenhoPai.Append(" INNER JOIN PEDIDO_EMPENHO PE_PAI ON PE_PAI.ID = PE.ID_PEDIDO_EMPENHO")
                            qyPedidoEmpenhoPai.Append(" INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON PED.ID_PEDIDO_EMPENHO = PE_PAI.ID")
                            qyPedidoEmpenhoPai.Append(" INNER JOIN DESPESA D ON D.ID = PED.ID_DESPESA")
                            qyPedidoEmpenhoPai.Append(" INNER JOIN CODIGOAPLICACAO CA ON CA.ID = PED.ID_CODIGOAPLICACAO")
                            qyPedidoEmpenhoPai.Append(" INNER JOIN FONTERECURSO FR ON FR.ID = PED.ID_FONTERECURSO")
                            ' Selects the pedido with the current row's year and number, then
                            ' joins its parent (ID_PEDIDO_EMPENHO) and the parent's expense,
                            ' application and resource-source records.
                            qyPedidoEmpenhoPai.Append($" WHERE PE.ANO = {glfDados.Fields("DT_ANO_EMPENHO").AsInteger}")
                            qyPedidoEmpenhoPai.Append($"   AND PE.NUMERO = {glfDados.Fields("NR_EMPENHO").AsInteger}")

                            qyPedidoEmpenhoPai.Open()

                            If qyPedidoEmpenhoPai.HasRecords Then
                                ' Compares the contract item's earlier expense with the parent's
                                ' year, expense, source and application.
                                primeiraDespesaAlterada = processoLicitatorio.EhMesmaDespesa(rsContratos("dtAnoProcesso").Value,
                                                                                             rsContratos("cdTipoProcesso").Value,
                                                                                             rsContratos("NrProcesso").Value,
                                                                                             rsContratos("dtAnoExercicioAnterior").Value,
                                                                                             rsContratos("cdDespesaAnterior").Value,
                                                                                             rsContratos("cdFonteRecursoAnterior").Value,
                                                                                             rsContratos("cdAplicacaoAnterior").Value,
                                                                                             qyPedidoEmpenhoPai.Field("ANO_PEDIDO_EMPENHO").AsShort,
                                                                                             qyPedidoEmpenhoPai.Field("CODIGO_DESPESA").AsInteger,
                                                                                             qyPedidoEmpenhoPai.Field("CODIGO_FONTE_RECURSO").AsInteger,
                                                                                             qyPedidoEmpenhoPai.Field("CODIGO_APLICACAO").AsInteger)
                                If primeiraDespesaAlterada Then
                                    Exit While
                                End If
                            End If

                        End Using
                    End If

                    rsContratos.MoveNext()
                End While

                ' Closed before the next row, because the same recordset variable is filled again
                ' by the next supConsultaSQL.
                rsContratos.Close()
                If primeiraDespesaAlterada = False Then
                    glfDados.Delete()
                Else
                    glfDados.MoveNext()
                End If
            End While
            processoLicitatorio = Nothing

            ' The filter above deletes through glfDados directly, so those rows never enter the
            ' pending list. Clearing here discards any deletions queued before the reload.
            glfItensExcluidos.DeleteAll()
            Inicializa = True
        End If

    End Function

    ''' <summary>
    ''' Looks up the expense of the previous year that rolled over into pDespesa, and checks it for
    ''' maintenance after homologation. If none is found, it recurses one year further back. The
    ''' recursion stops when no predecessor exists (0) or the expense cannot be loaded (Id 0).
    ''' Example: 2024/10 rolls over from 7, so 2023/7 is checked. If that is False, the predecessor
    ''' of 2023/7 in 2022 is tried.
    ''' </summary>
    Private Function VerificaDespesaAnteriorVirada(pAno As Short, pDespesa As Integer, pIdProcesso As Integer) As Boolean

        Dim CdDespesaAnterior As Integer
        Dim _despesa As clsDespesa
        Dim houveManutencaoDespesaAposHomo As Boolean = False

        CdDespesaAnterior = Me.RetornaDespesaAnteriorViradaAnual(pAno, pDespesa, pIdProcesso)

        If CdDespesaAnterior > 0 Then
            _despesa = New clsDespesa
            ' pAno - 1 is used because the rollover table maps an expense of the previous year
            ' into pAno.
            _despesa.Inicializa(pAno - 1, CdDespesaAnterior)

            If _despesa.Id > 0 Then
                houveManutencaoDespesaAposHomo = _despesa.HouveManutencaoDespesaAposHomologacao(pIdProcesso, _despesa.dtAno, True, _despesa.cdDespesa, _despesa.cdFonteRecurso, _despesa.cdAplicacao)
                If houveManutencaoDespesaAposHomo Then
                    VerificaDespesaAnteriorVirada = houveManutencaoDespesaAposHomo
                    Exit Function
                Else
                    ' The result of the deeper year is returned through the assignment after the
                    ' If block.
                    houveManutencaoDespesaAposHomo = VerificaDespesaAnteriorVirada(_despesa.dtAno, _despesa.cdDespesa, pIdProcesso)
                End If
            End If
        End If

        VerificaDespesaAnteriorVirada = houveManutencaoDespesaAposHomo

    End Function

    ''' <summary>
    ''' Finds the process year and number through clsProcessoLicitatorioReduzido, then queries
    ''' ViradaAnualProcesso for the new year and expense. It returns 0 when nothing matches. If
    ''' several records match, the last one iterated wins, since each overwrites CdDespesaAnterior.
    ''' </summary>
    Private Function RetornaDespesaAnteriorViradaAnual(pAno As Short, pCdDespesa As Integer, idProcesso As Integer) As Integer

        Dim CdDespesaAnterior As Integer = 0
        Dim _pl As New clsProcessoLicitatorioReduzido(idProcesso)

        Using qryDespesaAnterior As New clsQuery

            qryDespesaAnterior.SQL = $"select cdDespesaAnterior from ViradaAnualProcesso 
                         where dtAnoProcesso = {_pl.AnoProcesso}
						   and nrProcesso  = {_pl.NumeroProcesso}
					   	   and dtAnoExercicioNovo = {pAno}
						   and cdDespesaNova = {pCdDespesa}"

            qryDespesaAnterior.Open()

            qryDespesaAnterior.Iterate(
                Sub()
                    CdDespesaAnterior = qryDespesaAnterior.Field("cdDespesaAnterior").AsInteger
                End Sub
                )
        End Using

        Return CdDespesaAnterior
    End Function

    Public Function Grava(ByVal parFK_AJUSTEAUDESP As Integer) As Boolean
        Dim Query As String = ""
        Dim Inseriu As Boolean = False
        Grava = False

        ' Also updates the key used by Insert, so rows added after saving belong to the same
        ' header.
        Me.glfFK_AjusteAudesp = parFK_AJUSTEAUDESP

        Me.MoveFirst()
        ' Each row becomes an UPDATE when PKID > 0 and an INSERT otherwise. In both cases
        ' FK_AJUSTEAUDESP comes from the argument, not from the row.
        While Not Me.EOF
            Query = Nothing
            If Me.PKID > 0 Then
                Query = Query + "UPDATE AJUSTEAUDESP_EMPENHOS"
                Query = Query + "   SET FK_AJUSTEAUDESP = " + fugAjustaCampoSQL(parFK_AJUSTEAUDESP, enuContainerDataType.ecDT_INTEGER)
                Query = Query + "     , DT_ANO_EMPENHO = " + fugAjustaCampoSQL(Me.DT_ANO_EMPENHO, enuContainerDataType.ecDT_INTEGER)
                Query = Query + "     , NR_EMPENHO = " + fugAjustaCampoSQL(Me.NR_EMPENHO, enuContainerDataType.ecDT_INTEGER)
                Query = Query + "     , FL_RELACIONA_AJUSTE = " + fugAjustaCampoSQL(Me.FL_RELACIONA_AJUSTE, enuContainerDataType.ecDT_CHAR)
                Query = Query + " WHERE PKID = " & Me.PKID
            Else
                ' Records that at least one row was inserted, so the reload below can fetch the
                ' generated PKIDs.
                Inseriu = True
                Query = Query + "INSERT INTO AJUSTEAUDESP_EMPENHOS"
                Query = Query + "      (FK_AJUSTEAUDESP,"
                Query = Query + "       DT_ANO_EMPENHO,"
                Query = Query + "       NR_EMPENHO,"
                Query = Query + "       FL_RELACIONA_AJUSTE)"
                Query = Query + " VALUES ("
                Query = Query + "         " + fugAjustaCampoSQL(parFK_AJUSTEAUDESP, enuContainerDataType.ecDT_INTEGER)
                Query = Query + "       , " + fugAjustaCampoSQL(Me.DT_ANO_EMPENHO, enuContainerDataType.ecDT_INTEGER)
                Query = Query + "       , " + fugAjustaCampoSQL(Me.NR_EMPENHO, enuContainerDataType.ecDT_INTEGER)
                Query = Query + "       , " + fugAjustaCampoSQL(Me.FL_RELACIONA_AJUSTE, enuContainerDataType.ecDT_CHAR)
                Query = Query + "       )"
            End If
            ' A failed statement returns False at once. Statements already run are not undone
            ' here, and pending deletions stay queued.
            If Not supExecutaSQL(Query) Then
                Exit Function
            End If

            Me.MoveNext()
        End While

        ' Removes the saved rows that Delete or DeleteAll queued earlier.
        Me.glfItensExcluidos.MoveFirst()
        While Not Me.glfItensExcluidos.EOF
            Query = Nothing
            Query = Query + "DELETE"
            Query = Query + "  FROM AJUSTEAUDESP_EMPENHOS"
            Query = Query + " WHERE PKID = " & Me.glfItensExcluidos.FieldByName("PKID").AsInteger
            If Not supExecutaSQL(Query) Then
                Exit Function
            End If

            Me.glfItensExcluidos.MoveNext()
        End While

        ' Reloads with the stored filter so that new rows get their PKIDs. Otherwise a second
        ' Grava would insert them again. The reload reruns the row filter, and its return value is
        ' ignored.
        If Inseriu Then
            Inicializa(Me.glfdtAnoInstrumentoContratual,
                       Me.glfnrInstrumentoContratual,
                       Me.glfCdUnidadeGestora,
                       Me.glfNrTermoAditivo,
                       parFK_AJUSTEAUDESP,
                       Me.glfID_ProcessoLicitatorio)
        End If

        ' Clears the queue so the same PKIDs are not deleted twice on a later save.
        Me.glfItensExcluidos.DeleteAll()

        Grava = True
    End Function

    ''' <summary>
    ''' Deletes every link row of the given header in the database and leaves the loaded rows
    ''' unchanged.
    ''' </summary>
    Public Function Exclui(ByVal parFK_AJUSTEAUDESP As Integer) As Boolean
        Dim Query As String = Nothing

        Exclui = False

        Query = Query + "DELETE AJUSTEAUDESP_EMPENHOS"
        Query = Query + " WHERE FK_AJUSTEAUDESP = " & parFK_AJUSTEAUDESP
        If Not supExecutaSQL(Query) Then
            Exit Function
        End If

        Exclui = True
    End Function

    ''' <summary>
    ''' Deletes the row with parPKID and then logs through supLogAtualizacao. The log text reads
    ''' NR_EMPENHO, DT_ANO_EMPENHO, nrEmpenhoCP and PKID from the container's current row rather
    ''' than from parPKID. It returns False if the delete or the log fails, and a failed log does
    ''' not undo the delete.
    ''' </summary>
    Public Function EXCLUI_PEDIDO(ByVal parMenu As Object, ByVal parPKID As Integer) As Boolean

        Dim Query As String = Nothing

        EXCLUI_PEDIDO = False

        Query = Query + "DELETE AJUSTEAUDESP_EMPENHOS"
        Query = Query + " WHERE PKID = " & parPKID
        If supExecutaSQL(Query) Then
            If Not supLogAtualizacao(parMenu, "Exc Ajuste AUDESP - Pedido de Empenho - nrPedidoEmpenho = " & NR_EMPENHO & "; dtAnoEmpenho = " & DT_ANO_EMPENHO & "; EmpenhoCP = " & nrEmpenhoCP & "; PKID = " & PKID) Then
                Exit Function
            End If
        Else
            Exit Function
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns "number/year" of one contractual instrument whose adjustment already has this
    ''' empenho flagged 'S'. For example, instrument 15 of 2023 gives "15/2023". It returns an empty
    ''' string when there is no such link or the query fails.
    ''' </summary>
    Public Function Empenho_Ja_Vinculado_Ajuste(pAnoEmpenho As Short, pNrEmpenho As Integer) As String

        Dim Query As String
        Dim rs As DAORecordset = Nothing
        Dim resultado As String = ""

        Query = " SELECT TOP 1 AJUSTE.DT_ANO_INSTRUMENTO_CONTRATUAL, AJUSTE.NR_INSTRUMENTO_CONTRATUAL " &
                "  FROM AJUSTEAUDESP_EMPENHOS EMPENHOS INNER JOIN AJUSTEAUDESP AJUSTE " &
                "    ON EMPENHOS.FK_AJUSTEAUDESP = AJUSTE.PKID " &
                " WHERE EMPENHOS.DT_ANO_EMPENHO = " & pAnoEmpenho &
                "   AND EMPENHOS.NR_EMPENHO = " & pNrEmpenho &
                "   AND EMPENHOS.FL_RELACIONA_AJUSTE = 'S'"

        If Not SULibrary.modSUSQL.supConsultaSQL(Query, 0, glbDataBaseODBC, rs) Then
            Empenho_Ja_Vinculado_Ajuste = ""
        Else
            If Not rs.EOF Then
                resultado = rs.Item("NR_INSTRUMENTO_CONTRATUAL").Value & "/" & rs.Item("DT_ANO_INSTRUMENTO_CONTRATUAL").Value
            Else
                resultado = ""
            End If

            rs.Close()
            Empenho_Ja_Vinculado_Ajuste = resultado
        End If

    End Function

    ''' <summary>
    ''' Clears the flag on every link row with this empenho year and number, across all adjustment
    ''' headers, without touching the loaded rows.
    ''' </summary>
    Public Sub RemoveRelacionamentoAjuste(AnoPedidoEmpenho As Short, NumeroPedidoEmpenho As Short)

        Global.[AS].Comum.clsSQL.RawExecuta($"UPDATE AJUSTEAUDESP_EMPENHOS SET
                            FL_RELACIONA_AJUSTE = 'N'
                            WHERE DT_ANO_EMPENHO = {AnoPedidoEmpenho}
                              AND NR_EMPENHO = {NumeroPedidoEmpenho}")

    End Sub

End Class
