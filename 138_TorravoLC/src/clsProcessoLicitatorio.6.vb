' Answers questions about the current procurement process and exposes its stored fields as
' properties. Several functions build SQL against the process's expense items, rollover tables
' (ViradaAnualProcesso, ORGAOPROCESSO, InsCon_Orgao) and commitment-order views, and report
' whether matching rows exist. ProcessoUtilizaVirada is the gate that both ProcessoTemVirada and
' ProcessoTemViradaCompleta check first. ProcessoTemViradaCompleta hands price-registration
' processes to ProcessoTemVirada. The properties read and write fields of the shared cProcesso
' record, or read counts from cInfoProcesso, so the current row must already be positioned before
' any of them is touched.
#Region " Imports "

Imports System.Text
Imports [AS].Comum
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports System.Numerics
Imports Torravo.LC.clsProcessoLicitatorio

#End Region

Partial Public Class clsProcessoLicitatorio
    Implements IProcesso

#Region " Propriedades "

#End Region

#Region " Métodos "

    ''' <summary>
    ''' Returns True when at least one expense item of this process (matched by PKID) in exercise
    ''' year pAnoExercicio has no carry-over row in ViradaAnualProcesso and still has an open
    ''' balance. Items with execution type 1 compare quantity against committed quantity, and items
    ''' with type 2 compare value against the committed sum. For example, an item of quantity 10
    ''' with 7 already committed leaves 3 &gt; 0, so the item counts.
    ''' </summary>
    Public Function ProcessoHomologadoPossuiItemDespesaSemVirada(ByVal pAnoExercicio As Short) As Boolean
        Dim cSQL As New StringBuilder

        cSQL.AppendLine("SELECT V.dtAnoExercicioAnterior")
        cSQL.AppendLine(" FROM VW_INSCON_ITEMDESP_ULTOCORRE ID")
        cSQL.AppendLine("INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = ID.ID_PROCESSOLICITATORIO")
        cSQL.AppendLine("INNER JOIN DESPESA D ON D.ID = ID.ID_DESPESA  ")
        cSQL.AppendLine("INNER JOIN CODIGOAPLICACAO CA ON CA.ID = ID.ID_CODIGOAPLICACAO")
        cSQL.AppendLine("INNER JOIN FONTERECURSO FR ON FR.ID = ID_FONTERECURSO")
        cSQL.AppendLine("INNER JOIN TIPO_EXECUCAO TE ON TE.ID = ID.ID_TIPO_EXECUCAO")
        ' OUTER APPLY with COALESCE turns "no commitment orders" into zeros rather than NULL. That
        ' lets an item with no orders keep its full quantity or value in the subtraction, instead
        ' of producing NULL and failing the > 0 test.
        cSQL.AppendLine("OUTER APPLY (SELECT COALESCE(SUM(PE.QUANTIDADE),0) As QUANTIDADE,")
        ' This sums the VALOR_UNITARIO column of the matching order rows. The type-2 test further
        ' down compares ID.VALOR against this sum.
        cSQL.AppendLine("					COALESCE(SUM(PE.VALOR_UNITARIO),0) AS  VALOR")
        cSQL.AppendLine("		FROM VW_PEDIDO_EMPENHO_DESPESA_ITEM PE")
        cSQL.AppendLine("		WHERE PE.ID_PROCESSOLICITATORIO = PL.PKID")
        ' Only orders whose CODIGO_TIPO_PEDIDO_EMPENHO equals 1 are counted here. Orders of any
        ' other type leave the balance untouched.
        cSQL.AppendLine("		AND PE.CODIGO_TIPO_PEDIDO_EMPENHO = " & 1)
        cSQL.AppendLine("		AND PE.ID_DESPESA = D.ID")
        cSQL.AppendLine("		AND PE.ID_CODIGOAPLICACAO = CA.ID")
        cSQL.AppendLine("		AND PE.ID_FONTERECURSO = FR.ID")
        ' Orders must belong to the same year as the expense row. This keeps commitments of other
        ' exercises from reducing this year's balance.
        cSQL.AppendLine("		AND PE.ANO = D.dtAno")
        cSQL.AppendLine("		AND PE.ID_INSCON_ITEM = ID.ID_INSCON_ITEM) AS EMP")
        ' V looks for a carry-over of this exact item. It matches on previous exercise year,
        ' expense code, application code, resource source, lot, item number, process year and
        ' process number.
        cSQL.AppendLine("OUTER APPLY (SELECT DISTINCT dtAnoExercicioAnterior ,cdDespesaAnterior , cdAplicacaoAnterior ,cdFonteAnterior ,Lote , nrItem , dtAnoProcesso ,nrProcesso ")
        cSQL.AppendLine("               FROM  ViradaAnualProcesso")
        cSQL.AppendLine("               WHERE dtAnoExercicioAnterior = D.dtAno")
        cSQL.AppendLine("               AND cdDespesaAnterior = D.cdDespesa")
        cSQL.AppendLine("               AND cdAplicacaoAnterior = CA.cdAplicacao")
        cSQL.AppendLine("               AND cdFonteAnterior = FR.cdFonteRecurso")
        cSQL.AppendLine("               AND Lote = ID.NUMERO_LOTE")
        cSQL.AppendLine("               AND nrItem = ID.NUMERO_ITEM")
        cSQL.AppendLine("               AND dtAnoProcesso = PL.dtAnoProcesso")
        cSQL.AppendLine("               AND nrProcesso = PL.nrProcesso) AS V")
        cSQL.AppendLine(String.Format(" WHERE ID.ID_PROCESSOLICITATORIO = {0}", PKID))
        cSQL.AppendLine(String.Format(" AND D.dtAno = {0}", pAnoExercicio))
        ' Only items for which the V lookup found nothing remain. In other words, items not yet
        ' carried into another exercise.
        cSQL.AppendLine("  AND V.dtAnoExercicioAnterior Is NULL")
        ' The two branches are exclusive by TE.CODIGO. An item with any other execution code never
        ' qualifies, however large its balance.
        cSQL.AppendLine(String.Format(" AND ((TE.CODIGO = {0} AND (ID.QUANTIDADE - EMP.QUANTIDADE) > 0) OR ", 1S))
        cSQL.AppendLine(String.Format("      (TE.CODIGO = {0} And ID.VALOR - EMP.VALOR > 0))", 2S))

        ' The query's only use is existence. The boolean comes straight from
        ' clsSQL.ConsultaTemRegistros, and no column of the result is read.
        Return clsSQL.ConsultaTemRegistros(cSQL.ToString, Nothing)
    End Function

    ''' <summary>
    ''' True for every process type except CONCURSO. A CONCURSO process qualifies only when its
    ''' modality is none of FASE_UNICA, DUAS_FASES or OUTRAS. When this is False, both rollover
    ''' checks below return False without querying.
    ''' </summary>
    Private Function ProcessoUtilizaVirada() As Boolean
        Return (cdTipoProcesso <> modEnuProcessoLC.enuTipoProcesso.CONCURSO OrElse
            (cdTipoModalidade <> modEnuProcessoLC.enuTipoModalidade.FASE_UNICA AndAlso cdTipoModalidade <> modEnuProcessoLC.enuTipoModalidade.DUAS_FASES AndAlso Not cdTipoModalidade = modEnuProcessoLC.enuTipoModalidade.OUTRAS))
    End Function

    ''' <summary>
    ''' Checks whether the process has a rollover record, and picks the table by process kind. A
    ''' homologated price-registration process is checked in Orgao years via InsCon_Orgao. A
    ''' non-homologated one is checked in ORGAOPROCESSO. Any other process is checked in
    ''' VIRADAANUALPROCESSO. The year filter works the same way in each branch where it applies.
    ''' With pValidaViradaExerciciosPosteriores, only years later than parAnoExercicio count.
    ''' Otherwise a positive parAnoExercicio requires that exact year. Otherwise any year different
    ''' from the process year counts.
    ''' </summary>
    Public Function ProcessoTemVirada(Optional ByVal parAnoExercicio As Short = 0,
                                      Optional pValidaViradaExerciciosPosteriores As Boolean = False) As Boolean
        Dim cSQL As String = CStr("")
        ' False is the default result. It is what the caller gets if the recordset cannot be
        ' opened.
        ProcessoTemVirada = False

        If Not ProcessoUtilizaVirada() Then
            Return False
        End If

        Dim rs As DAORecordset

        '#1233 - virada RP
        If IsRegistroPreco Then
            If (IsProcessoHomologado) Then
                'panorama
                cSQL = CStr("Select TOP 1 PL.PKID from ProcessoLicitatorio PL")
                cSQL &= " inner join InsCon_Orgao IO On IO.ID_ProcessoLicitatorio = PL.PKID"
                cSQL &= " inner join Orgao O On O.ID = IO.ID_Orgao"
                ' This branch keys on the record's PKID. The other two branches key on the year,
                ' type and number triple.
                cSQL &= " where PL.PKID = " & cProcesso.FieldByName("PKID").AsInteger
                ' The flag takes precedence over a positive parAnoExercicio. With the flag set and
                ' parAnoExercicio left at 0, any Orgao year above 0 matches.
                If pValidaViradaExerciciosPosteriores Then
                    ' Example: with parAnoExercicio 2024 and the flag set, an Orgao linked for
                    ' 2025 makes the result True, while one for 2024 does not.
                    cSQL &= " And O.dtAno > " & parAnoExercicio
                ElseIf parAnoExercicio > 0 Then
                    cSQL &= " And O.dtAno = " & parAnoExercicio
                Else
                    cSQL &= " And O.dtAno <> PL.dtAnoProcesso "
                End If
            Else
                ' Here the year filter looks only at parAnoExercicio.
                ' pValidaViradaExerciciosPosteriores is not consulted in this branch.
                cSQL = CStr("Select TOP 1 NRPROCESSO FROM ORGAOPROCESSO ")
                cSQL &= String.Format(" WHERE DTANOPROCESSO = {0} ", cProcesso.FieldByName("DTANOPROCESSO").AsInteger)
                cSQL &= String.Format("    And CDTIPOPROCESSO = {0} ", cProcesso.FieldByName("CDTIPOPROCESSO").AsInteger)
                cSQL &= String.Format("    And NRPROCESSO = {0} ", cProcesso.FieldByName("NRPROCESSO").AsInteger)
                If parAnoExercicio > 0 Then
                    cSQL &= String.Format(" And DTANOEXERCICIO = {0}", parAnoExercicio)
                Else
                    ' With no year given, any exercise year other than the process's own year
                    ' counts as a rollover.
                    cSQL &= " And DTANOEXERCICIO <> DTANOPROCESSO "
                End If
                cSQL &= " ORDER BY DTANOPROCESSO"
            End If

        Else
            ' Non-price-registration processes look at DTANOEXERCICIONOVO, the destination year of
            ' each rollover row, using the same three-way year rule as above.
            cSQL = CStr("Select TOP 1 DTANOPROCESSO FROM VIRADAANUALPROCESSO ")
            cSQL &= String.Format(" WHERE DTANOPROCESSO = {0} ", cProcesso.FieldByName("DTANOPROCESSO").AsInteger)
            cSQL &= String.Format("    And CDTIPOPROCESSO = {0} ", cProcesso.FieldByName("CDTIPOPROCESSO").AsInteger)
            cSQL &= String.Format("    And NRPROCESSO = {0} ", cProcesso.FieldByName("NRPROCESSO").AsInteger)
            If pValidaViradaExerciciosPosteriores Then
                ' Example: process year 2023, parAnoExercicio 2024 with the flag set → only rows
                ' rolled into 2025 or later make this True.
                cSQL &= String.Format(" And DTANOEXERCICIONOVO > {0} ", parAnoExercicio)
            ElseIf parAnoExercicio > 0 Then
                cSQL &= String.Format(" And DTANOEXERCICIONOVO = {0} ", parAnoExercicio)
            Else
                cSQL &= " And DTANOEXERCICIONOVO <> DTANOPROCESSO "
            End If
            cSQL &= " ORDER BY DTANOPROCESSO"
        End If

        ' Bitwise Not gives 0 only for True or -1. So the rows are inspected only when
        ' supCreateRecordset returns that value, and any other status leaves the result False.
        If (Not supCreateRecordset(cSQL, 512, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbSQLPassThrough, glbPlataforma, rs)) = 0 Then
            ' A single row is enough, which is why each query uses TOP 1. The recordset is closed
            ' only on this success path.
            If Not (rs.EOF) Then ProcessoTemVirada = True
            rs.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns True when no non-failed item's expense row for the process's own year lacks a
    ''' rollover to a different year. A process with no such expense rows therefore also returns
    ''' True. Price-registration processes skip the query and return ProcessoTemVirada with default
    ''' arguments, meaning a rollover to any year other than the process year.
    ''' </summary>
    Private Function ProcessoTemViradaCompleta() As Boolean
        If Not ProcessoUtilizaVirada() Then
            Return False
        End If

        If IsRegistroPreco Then
            Return ProcessoTemVirada()
        End If

        Dim cSQL As New Text.StringBuilder

        cSQL.Clear()

        cSQL.AppendLine("SELECT TOP 1 ID.dtAnoProcesso")
        cSQL.AppendLine("  FROM ITEMDESPESA ID")
        ' Joining ITEMOBJETO brings in the item's inFracassado flag. Items flagged 'S' are then
        ' excluded from the completeness test.
        cSQL.AppendLine(" INNER JOIN ITEMOBJETO IO ON IO.dtAnoProcesso = ID.dtAnoProcesso  ")
        cSQL.AppendLine("    AND IO.cdTipoProcesso = ID.cdTipoProcesso ")
        cSQL.AppendLine("    AND IO.nrProcesso = ID.nrProcesso  ")
        cSQL.AppendLine("    AND IO.LOTE = ID.LOTE ")
        cSQL.AppendLine("    AND IO.NRITEM = ID.NRITEM ")
        ' LEFT JOIN combined with the IS NULL test below selects the expense rows that have no
        ' matching rollover.
        cSQL.AppendLine("  LEFT JOIN VIRADAANUALPROCESSO VA")
        cSQL.AppendLine("    ON VA.dtAnoProcesso = ID.dtAnoProcesso")
        cSQL.AppendLine("   AND VA.cdTipoProcesso = ID.cdTipoProcesso")
        cSQL.AppendLine("   AND VA.nrProcesso = ID.nrProcesso")
        cSQL.AppendLine("   AND VA.Lote = ID.Lote")
        cSQL.AppendLine("   AND VA.nrItem = ID.nrItem")
        ' The rollover must start from the same exercise, expense code, source and application as
        ' the expense row. Otherwise the row is still treated as not rolled over.
        cSQL.AppendLine("   AND VA.dtAnoExercicioAnterior = ID.dtAnoExercicio")
        cSQL.AppendLine("   AND VA.cdDespesaAnterior = ID.cdDespesa")
        cSQL.AppendLine("   AND VA.cdFonteAnterior = ID.cdFonteRecurso")
        cSQL.AppendLine("   AND VA.cdAplicacaoAnterior = ID.cdAplicacao")
        ' A rollover whose new year equals the process year is not accepted as a match. Such a row
        ' leaves the expense row counted as missing.
        cSQL.AppendLine("   AND VA.dtAnoExercicioNovo <> VA.dtAnoProcesso")
        ' The WHERE clause ties the expense rows to this process through the year, type and number
        ' fields read from cProcesso.
        cSQL.AppendLine(" WHERE ID.dtAnoProcesso = {0}", cProcesso.FieldByName("DTANOPROCESSO").AsInteger)
        cSQL.AppendLine("   AND ID.cdTipoProcesso = {0}", cProcesso.FieldByName("CDTIPOPROCESSO").AsInteger)
        cSQL.AppendLine("   AND ID.nrProcesso = {0}", cProcesso.FieldByName("NRPROCESSO").AsInteger)
        ' Only expense rows booked in the process's own year are checked. Rows from later
        ' exercises are not required to be rolled over again.
        cSQL.AppendLine("   AND ID.dtAnoProcesso = ID.dtAnoExercicio")
        cSQL.AppendLine("   AND VA.dtAnoProcesso IS NULL")
        cSQL.AppendLine("   AND IO.inFracassado <> 'S' ")

        Dim rs As DAORecordset
        ' If the recordset cannot be opened, the process is reported as not completely rolled
        ' over.
        If (Not supCreateRecordset(cSQL.ToString, 512, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.dbSQLPassThrough, glbPlataforma, rs)) <> 0 Then
            Return False
        End If
        ' Finally closes the recordset even though the result is returned from inside the Try. EOF
        ' here means no unmatched item was found, so the rollover is complete.
        Try
            Return rs.EOF
        Finally
            rs.Close()
        End Try
    End Function

    ''' <summary>
    ''' Like the plain properties that follow, the getter reads the field of the current cProcesso
    ''' row and the setter writes to it. No validation or conversion is applied beyond the typed
    ''' accessor.
    ''' </summary>
    Property vlCotacao() As Decimal
        Set(value As Decimal)
            cProcesso.FieldByName("vlCotacao").AsCurrency = value
        End Set
        Get
            Return cProcesso.FieldByName("vlCotacao").AsCurrency
        End Get
    End Property

    Property dtInicioRecebimento() As String
        Set(value As String)
            cProcesso.FieldByName("dtInicioRecebimento").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("dtInicioRecebimento").AsString
        End Get
    End Property

    Property hrInicioRecebimentoManha() As String
        Set(value As String)
            cProcesso.FieldByName("hrInicioRecebimentoManha").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("hrInicioRecebimentoManha").AsString
        End Get
    End Property

    Property hrTerminoRecManha() As String
        Set(value As String)
            cProcesso.FieldByName("hrTerminoRecManha").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("hrTerminoRecManha").AsString
        End Get
    End Property

    Property hrInicioRecebimentoTarde() As String
        Set(value As String)
            cProcesso.FieldByName("hrInicioRecebimentoTarde").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("hrInicioRecebimentoTarde").AsString
        End Get
    End Property

    Property hrTerminoRecTarde() As String
        Set(value As String)
            cProcesso.FieldByName("hrTerminoRecTarde").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("hrTerminoRecTarde").AsString
        End Get
    End Property

    Property hrInicioEnvioProposta As String
        Set(value As String)
            cProcesso.FieldByName("hrInicioEnvioProposta").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("hrInicioEnvioProposta").AsString
        End Get
    End Property

    ''' <summary>
    ''' Short properties such as this one return the field's AsInteger value narrowed to Short on
    ''' the way out.
    ''' </summary>
    Property inImprimeItens() As Short
        Set(value As Short)
            cProcesso.FieldByName("inImprimeItens").AsInteger = value
        End Set
        Get
            Return cProcesso.FieldByName("inImprimeItens").AsInteger
        End Get
    End Property

    Property nmContatoRecebimento() As String
        Set(value As String)
            cProcesso.FieldByName("nmContatoRecebimento").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("nmContatoRecebimento").AsString
        End Get
    End Property

    Property dtTerminoRecebimento() As String
        Set(value As String)
            cProcesso.FieldByName("dtTerminoRecebimento").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("dtTerminoRecebimento").AsString
        End Get
    End Property

    ''' <summary>
    ''' Read-only, and it maps to a field whose name differs from the property name. Only code that
    ''' writes DT_INICIOVIGENCIA_CREDENCIAMENTO directly changes it.
    ''' </summary>
    ReadOnly Property dtInicioVigenCredenciamento() As Date
        Get
            Return cProcesso.FieldByName("DT_INICIOVIGENCIA_CREDENCIAMENTO").AsDate
        End Get
    End Property

    Property IN_LICITACAO_CONSORCIO_PUBLICO() As Short
        Set(value As Short)
            cProcesso.FieldByName("IN_LICITACAO_CONSORCIO_PUBLICO").AsInteger = value
        End Set
        Get
            Return cProcesso.FieldByName("IN_LICITACAO_CONSORCIO_PUBLICO").AsInteger
        End Get
    End Property

    Property inLC123_06() As String
        Set(value As String)
            cProcesso.FieldByName("inLC123_06").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("inLC123_06").AsString
        End Get
    End Property

    Property FL_RECEBE_INSCRICAO_CREDENCIAMENTO() As String
        Set(value As String)
            cProcesso.FieldByName("FL_RECEBE_INSCRICAO_CREDENCIAMENTO").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("FL_RECEBE_INSCRICAO_CREDENCIAMENTO").AsString
        End Get
    End Property

    ''' <summary>
    ''' Date-typed credential period. Its start and end hours are kept separately as strings in the
    ''' HR_ properties below.
    ''' </summary>
    Property DT_INICIOINSCRICAO_CREDENCIAMENTO() As Date
        Set(value As Date)
            cProcesso.FieldByName("DT_INICIOINSCRICAO_CREDENCIAMENTO").AsDate = value
        End Set
        Get
            Return cProcesso.FieldByName("DT_INICIOINSCRICAO_CREDENCIAMENTO").AsDate
        End Get
    End Property

    Property DT_FINALINSCRICAO_CREDENCIAMENTO() As Date
        Set(value As Date)
            cProcesso.FieldByName("DT_FINALINSCRICAO_CREDENCIAMENTO").AsDate = value
        End Set
        Get
            Return cProcesso.FieldByName("DT_FINALINSCRICAO_CREDENCIAMENTO").AsDate
        End Get
    End Property

    Property HR_INICIO_INSCRICAO_CREDENCIAMENTO() As String
        Set(value As String)
            cProcesso.FieldByName("HR_INICIO_INSCRICAO_CREDENCIAMENTO").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("HR_INICIO_INSCRICAO_CREDENCIAMENTO").AsString
        End Get
    End Property

    Property HR_FINAL_INSCRICAO_CREDENCIAMENTO() As String
        Set(value As String)
            cProcesso.FieldByName("HR_FINAL_INSCRICAO_CREDENCIAMENTO").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("HR_FINAL_INSCRICAO_CREDENCIAMENTO").AsString
        End Get
    End Property
    ''' <summary>
    ''' Read-only counterpart of the start date above, read from DT_FINALVIGENCIA_CREDENCIAMENTO.
    ''' </summary>
    ReadOnly Property dtFinalVigenCredenciamento() As Date
        Get
            Return cProcesso.FieldByName("DT_FINALVIGENCIA_CREDENCIAMENTO").AsDate
        End Get
    End Property

    Property hrTerminoRecebimento() As String
        Set(value As String)
            cProcesso.FieldByName("hrTerminoRecebimento").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("hrTerminoRecebimento").AsString
        End Get
    End Property

    Property dtJulgamentoProposta() As Date
        Set(value As Date)
            cProcesso.FieldByName("dtJulgamentoProposta").AsDate = value
        End Set
        Get
            Return cProcesso.FieldByName("dtJulgamentoProposta").AsDate
        End Get
    End Property

    Property dtInicioEnvioProposta() As Date
        Set(value As Date)
            cProcesso.FieldByName("dtInicioEnvioProposta").AsDate = value
        End Set
        Get
            Return cProcesso.FieldByName("dtInicioEnvioProposta").AsDate
        End Get
    End Property

    Property hrJulgamentoProposta() As String
        Set(value As String)
            cProcesso.FieldByName("hrJulgamentoProposta").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("hrJulgamentoProposta").AsString
        End Get
    End Property

    Property dsGarantia() As String
        Set(value As String)
            cProcesso.FieldByName("dsGarantia").AsString = value
        End Set
        Get
            ' The getter falls back to DSGARANTIA_X only when dsGarantia holds exactly one space.
            ' An empty string or any other value is returned as stored. The setter writes
            ' dsGarantia alone, so setting " " makes later reads return DSGARANTIA_X.
            If cProcesso.FieldByName("dsGarantia").AsString = " " Then
                Return cProcesso.FieldByName("DSGARANTIA_X").AsString
            Else
                Return cProcesso.FieldByName("dsGarantia").AsString
            End If
        End Get
    End Property

    Property dsCapitalMinimo() As String
        Set(value As String)
            cProcesso.FieldByName("dsCapitalMinimo").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("dsCapitalMinimo").AsString
        End Get
    End Property

    Property dsCriterio() As String
        Set(value As String)
            cProcesso.FieldByName("dsCriterio").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("dsCriterio").AsString
        End Get
    End Property

    Property daObjeto() As String
        Set(value As String)
            cProcesso.FieldByName("daObjeto").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("daObjeto").AsString
        End Get
    End Property

    Property dsObjeto() As String
        Set(value As String)
            cProcesso.FieldByName("dsObjeto").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("dsObjeto").AsString
        End Get
    End Property

    Property dsDecretoLeilaoAlienacao() As String
        Set(value As String)
            cProcesso.FieldByName("dsDecretoLeilaoAlienacao").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("dsDecretoLeilaoAlienacao").AsString
        End Get
    End Property

    Property dsDecretoHomologacao() As String
        Set(value As String)
            cProcesso.FieldByName("dsDecretoHomologacao").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("dsDecretoHomologacao").AsString
        End Get
    End Property

    Property nmOrdenadorDespesa() As String
        Set(value As String)
            cProcesso.FieldByName("nmOrdenadorDespesa").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("nmOrdenadorDespesa").AsString
        End Get
    End Property

    Property dsFuncaoOrdenador() As String
        Set(value As String)
            cProcesso.FieldByName("dsFuncaoOrdenador").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("dsFuncaoOrdenador").AsString
        End Get
    End Property

    Property LocalEntrega() As String
        Set(value As String)
            cProcesso.FieldByName("LocalEntrega").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("LocalEntrega").AsString
        End Get
    End Property

    Property dsCriterioAceitabilidade() As String
        Set(value As String)
            cProcesso.FieldByName("dsCriterioAceitabilidade").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("dsCriterioAceitabilidade").AsString
        End Get
    End Property

    Property dsUnidadePrazo() As String
        Set(value As String)
            cProcesso.FieldByName("dsUnidadePrazo").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("dsUnidadePrazo").AsString
        End Get
    End Property


    ''' <summary>
    ''' Read-only text; only cdClausulaProrrogacao further down can be set.
    ''' </summary>
    ReadOnly Property dsClausulaProrrogacao() As String
        Get
            Return cProcesso.FieldByName("dsClausulaProrrogacao").AsString
        End Get
    End Property

    Property dsUnidadeGestora() As String
        Set(value As String)
            cProcesso.FieldByName("dsUnidadeGestora").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("dsUnidadeGestora").AsString
        End Get
    End Property

    Property hrEtapaLances() As String
        Set(value As String)
            cProcesso.FieldByName("hrEtapaLances").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("hrEtapaLances").AsString
        End Get
    End Property

    Property cdIndiceReajuste() As Short
        Set(value As Short)
            cProcesso.FieldByName("cdIndiceReajuste").AsInteger = value
        End Set
        Get
            Return cProcesso.FieldByName("cdIndiceReajuste").AsInteger
        End Get
    End Property

    Property cdIndiceAtualizacao() As Short
        Set(value As Short)
            cProcesso.FieldByName("cdIndiceAtualizacao").AsInteger = value
        End Set
        Get
            Return cProcesso.FieldByName("cdIndiceAtualizacao").AsInteger
        End Get
    End Property

    ''' <summary>
    ''' Read-only description. Writable code lives in cdIndiceAtualizacao.
    ''' </summary>
    ReadOnly Property dsIndiceAtualizacao() As String
        Get
            Return cProcesso.FieldByName("dsIndiceAtualizacao").AsString
        End Get
    End Property

    Property dtAnoProtocolo() As Short
        Set(value As Short)
            cProcesso.FieldByName("dtAnoProtocolo").AsInteger = value
        End Set
        Get
            Return cProcesso.FieldByName("dtAnoProtocolo").AsInteger
        End Get
    End Property

    Property nrPortariaComissao() As String
        Set(value As String)
            cProcesso.FieldByName("nrPortariaComissao").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("nrPortariaComissao").AsString
        End Get
    End Property

    Property tpCompra() As Short
        Set(value As Short)
            cProcesso.FieldByName("tpCompra").AsInteger = value
        End Set
        Get
            Return cProcesso.FieldByName("tpCompra").AsInteger
        End Get
    End Property

    ''' <summary>
    ''' Read-only companion of tpCompra. Writing tpCompra does not change this value.
    ''' </summary>
    ReadOnly Property tpCompraAnterior() As Short
        Get
            Return cProcesso.FieldByName("tpCompraAnterior").AsInteger
        End Get
    End Property

    ''' <summary>
    ''' Forma de pagamento (clsPagamento)
    ''' </summary>
    Property cdCondicaoPagamento() As Short
        Set(value As Short)
            cProcesso.FieldByName("cdCondicaoPagamento").AsInteger = value
        End Set
        Get
            Return cProcesso.FieldByName("cdCondicaoPagamento").AsInteger
        End Get
    End Property

    ''' <summary>
    ''' Read-only description paired with the writable cdCondicaoPagamento above.
    ''' </summary>
    ReadOnly Property dsCondicaoPagamento() As String
        Get
            Return cProcesso.FieldByName("dsCondicaoPagamento").AsString
        End Get
    End Property

    Property dsRazaoEscolha() As String
        Set(value As String)
            cProcesso.FieldByName("dsRazaoEscolha").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("dsRazaoEscolha").AsString
        End Get
    End Property

    Property dsJustificativaPreco() As String
        Set(value As String)
            cProcesso.FieldByName("dsJustificativaPreco").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("dsJustificativaPreco").AsString
        End Get
    End Property

    ''' <summary>
    ''' True only when stProcesso equals enuSituacaoProcesso.Homologado. Every other situation,
    ''' including unknown codes, yields False.
    ''' </summary>
    ReadOnly Property TemDeliberacaoSuperior() As Boolean
        Get
            Dim bReturn As Boolean = False

            If Me.stProcesso = enuSituacaoProcesso.Homologado Then
                bReturn = True
            End If

            Return bReturn
        End Get
    End Property

    Property stProcesso() As Short
        Set(value As Short)
            cProcesso.FieldByName("stProcesso").AsInteger = value
        End Set
        Get
            Return cProcesso.FieldByName("stProcesso").AsInteger
        End Get
    End Property

    Property cdFinalidade() As Integer
        Set(ByVal vNewValue As Integer)
            cProcesso.FieldByName("cdFinalidade").AsInteger = vNewValue
        End Set
        Get
            Return cProcesso.FieldByName("cdFinalidade").AsInteger
        End Get
    End Property

    ''' <summary>
    ''' Read-only description paired with the writable cdFinalidade.
    ''' </summary>
    ReadOnly Property dsFinalidade() As String
        Get
            Return cProcesso.FieldByName("dsFinalidade").AsString
        End Get
    End Property

    Property inPregaoEletronico() As Short
        Set(value As Short)
            cProcesso.FieldByName("inPregaoEletronico").AsInteger = value
        End Set
        Get
            Return cProcesso.FieldByName("inPregaoEletronico").AsInteger
        End Get
    End Property

    Property cdTipoGarantia() As Short
        Set(value As Short)
            cProcesso.FieldByName("cdTipoGarantia").AsInteger = value
        End Set
        Get
            Return cProcesso.FieldByName("cdTipoGarantia").AsInteger
        End Get
    End Property

    Property cdClausulaProrrogacao() As Short
        Set(value As Short)
            cProcesso.FieldByName("cdClausulaProrrogacao").AsInteger = value
        End Set
        Get
            Return cProcesso.FieldByName("cdClausulaProrrogacao").AsInteger
        End Get
    End Property

    Property cdTipoConcessao() As Short
        Set(value As Short)
            cProcesso.FieldByName("cdTipoConcessao").AsInteger = value
        End Set
        Get
            Return cProcesso.FieldByName("cdTipoConcessao").AsInteger
        End Get
    End Property

    Property cdLocalEntrega() As Short
        Set(value As Short)
            cProcesso.FieldByName("cdLocalEntrega").AsInteger = value
        End Set
        Get
            Return cProcesso.FieldByName("cdLocalEntrega").AsInteger
        End Get
    End Property

    Property idForma() As Short
        Set(value As Short)
            cProcesso.FieldByName("IdForma").AsInteger = value
        End Set
        Get
            Return cProcesso.FieldByName("IdForma").AsInteger
        End Get
    End Property

    Property nrPrazoExecucao() As Short
        Set(value As Short)
            cProcesso.FieldByName("nrPrazoExecucao").AsInteger = value
        End Set
        Get
            Return cProcesso.FieldByName("nrPrazoExecucao").AsInteger
        End Get
    End Property

    Property cdUnidadeGestora() As String
        Set(value As String)
            cProcesso.FieldByName("cdUnidadeGestora").AsString = value
        End Set
        Get
            ' Unlike the setter, which stores the string as given, the getter passes the raw field
            ' value through Format6 with the mask "0000".
            Return Format6(cProcesso.FieldByName("cdUnidadeGestora").Value, "0000", 0, 0)
        End Get
    End Property

    Property nrInscricaoOrdenadorDespesa() As String
        Set(value As String)
            cProcesso.FieldByName("nrInscricaoOrdenadorDespesa").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("nrInscricaoOrdenadorDespesa").AsString
        End Get
    End Property

    ''' <summary>
    ''' Reads inMaiorDescontoTabela through AsBoolean. The obsolete inMaiordescontoTabela and
    ''' UtilizaDescontoSobreTabela expose the same field as Short and as a nonzero test.
    ''' </summary>
    ReadOnly Property IsMaiorDescontoTabela() As Boolean
        Get
            Return cProcesso.FieldByName("inMaiorDescontoTabela").AsBoolean
        End Get
    End Property

    <Obsolete("Método obsoleto que retorna Short. Utilize IsMaiordescontoTabela, pois retorna boolean.")>
    Property inMaiordescontoTabela() As Short
        Set(value As Short)
            cProcesso.FieldByName("inMaiorDescontoTabela").AsInteger = value
        End Set
        Get
            Return cProcesso.FieldByName("inMaiorDescontoTabela").AsInteger
        End Get
    End Property

    ''' <summary>
    ''' Read-only code kept under its field name, FK_CARACTERISTICA_OBJETO.
    ''' </summary>
    ReadOnly Property FK_CARACTERISTICA_OBJETO() As Short
        Get
            Return cProcesso.FieldByName("FK_CARACTERISTICA_OBJETO").AsInteger
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored flag text unchanged, so callers compare strings rather than booleans. The
    ''' same holds for PermiteConsorcio.
    ''' </summary>
    ReadOnly Property PermiteSubcontratacao() As String
        Get
            Return cProcesso.FieldByName("FL_PERMITE_SUBCONTRATACAO").AsString
        End Get
    End Property

    ReadOnly Property PermiteConsorcio() As String
        Get
            Return cProcesso.FieldByName("FL_PERMITE_CONSORCIO").AsString
        End Get
    End Property

    ReadOnly Property TpFornecimento() As Short
        Get
            Return cProcesso.FieldByName("TP_FORNECIMENTO").AsInteger
        End Get
    End Property

    Property inPermiteContrato() As Short
        Set(value As Short)
            cProcesso.FieldByName("inPermiteContrato").AsInteger = value
        End Set
        Get
            Return cProcesso.FieldByName("inPermiteContrato").AsInteger
        End Get
    End Property

    '#63
    Property dtExpedicao As String
        Set(value As String)
            cProcesso.FieldByName("dtExpedicao").AsString = value
        End Set
        Get
            ' When modRotinas.IsNull reports the stored text as null, the getter returns the
            ' number 1. That number is converted to the string "1" because the property is
            ' String-typed.
            If modRotinas.IsNull(cProcesso.FieldByName("dtExpedicao").AsString) Then
                Return 1
            Else
                Return cProcesso.FieldByName("dtExpedicao").AsString
            End If
        End Get
    End Property

    Property dtRespostaSolicitacao() As String
        Set(value As String)
            cProcesso.FieldByName("dtRespostaSolicitacao").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("dtRespostaSolicitacao").AsString
        End Get
    End Property

    Property DtSolicitacaoFim() As String
        Set(value As String)
            cProcesso.FieldByName("DtSolicitacaoFim").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("DtSolicitacaoFim").AsString
        End Get
    End Property

    Property DtSolicitacaoInicio() As String
        Set(value As String)
            cProcesso.FieldByName("DtSolicitacaoInicio").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("DtSolicitacaoInicio").AsString
        End Get
    End Property

    Property dtPagamento() As String
        Set(value As String)
            cProcesso.FieldByName("dtPagamento").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("dtPagamento").AsString
        End Get
    End Property

    Property dtEtapaLances() As String
        Set(value As String)
            cProcesso.FieldByName("dtEtapaLances").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("dtEtapaLances").AsString
        End Get
    End Property

    ''' <summary>
    ''' Monetary amount held and exposed as text, unlike vlCompraEdital, which uses AsCurrency and
    ''' Decimal.
    ''' </summary>
    Property vlRecolhimentoPrevio() As String
        Set(value As String)
            cProcesso.FieldByName("vlRecolhimentoPrevio").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("vlRecolhimentoPrevio").AsString
        End Get
    End Property

    Property vlCompraEdital() As Decimal
        Set(value As Decimal)
            cProcesso.FieldByName("vlCompraEdital").AsCurrency = value
        End Set
        Get
            Return cProcesso.FieldByName("vlCompraEdital").AsCurrency
        End Get
    End Property

    Property dsPrazoExecucao() As String
        Set(value As String)
            cProcesso.FieldByName("dsPrazoExecucao").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("dsPrazoExecucao").AsString
        End Get
    End Property

    Property dsValidadeProposta() As String
        Set(value As String)
            cProcesso.FieldByName("dsValidadeProposta").AsString = value
        End Set
        Get
            Return cProcesso.FieldByName("dsValidadeProposta").AsString
        End Get
    End Property

    ''' <summary>
    ''' Read-only description. The writable code is cdLocalEntrega, and the free text is
    ''' LocalEntrega.
    ''' </summary>
    ReadOnly Property dsLocalEntrega() As String
        Get
            Return cProcesso.FieldByName("dsLocalEntrega").AsString
        End Get
    End Property

    ''' <summary>
    ''' Read-only label of the situation; the numeric situation is stProcesso.
    ''' </summary>
    ReadOnly Property dsSituacao() As String
        Get
            Return cProcesso.FieldByName("dsSituacao").AsString
        End Get
    End Property

    ReadOnly Property dsCategoria() As String
        Get
            Return cProcesso.FieldByName("dsCategoria").AsString
        End Get
    End Property

    Public Property UtilizaDescontoSobreTabela() As Boolean
        Private Set(ByVal vNewValue As Boolean)
            ' The setter is private, so only this class can write through it. Assigning a Boolean
            ' stores True as -1 and False as 0. The getter tests for nonzero, so a stored 1 or -1
            ' both read as True.
            cProcesso.FieldByName("inMaiorDescontoTabela").AsInteger = vNewValue
        End Set
        Get
            Return cProcesso.FieldByName("inMaiorDescontoTabela").AsInteger <> 0
        End Get
    End Property

    ''' <summary>
    ''' Reads from cInfoProcesso, not cProcesso, so that record must be loaded too. Only a count
    ''' above zero counts as having a proposal; zero or negative reads False.
    ''' </summary>
    Public ReadOnly Property TemProposta() As Boolean
        Get
            Return cInfoProcesso.FieldByName("Proposta").AsInteger > 0
        End Get
    End Property


    ''' <summary>
    ''' Same rule on the Revogado count of cInfoProcesso: any value above zero means revoked.
    ''' </summary>
    Public ReadOnly Property ProcessoRevogado() As Boolean
        Get
            Return cInfoProcesso.FieldByName("Revogado").AsInteger > 0
        End Get
    End Property

    ''' <summary>
    ''' Reads the Frustrada column of cInfoProcesso and treats any positive count as frustrated.
    ''' </summary>
    Public ReadOnly Property ProcessoFrustrado() As Boolean
        Get
            Return cInfoProcesso.FieldByName("Frustrada").AsInteger > 0
        End Get
    End Property


#End Region

#Region " Construtor e destrutor "


#End Region

End Class
