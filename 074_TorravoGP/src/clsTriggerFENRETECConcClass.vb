' Extends a contest classification screen through ITriggerTCE by adding a "Tipo de Alteração da
' Posse" dropdown to the trgClassificados grid, and keeps one row per classification in
' DORVOLIXTipoAlteracaoPosseConcursoClassificacao in step with it. Init must run first: it binds
' the form and grid, inserts the column, snapshots the editable columns and builds the
' clsTriggerFENRETECComum controller that later calls rely on. Ler, Evento, Gravar and Excluir
' each replace the shared classificado field from the "objClassificado" parameter. Grid events,
' ValidarCampos and the column locking all read and change that same object. Gravar deletes,
' inserts or updates the link row, while queries on events filtered by SituacaoUId = 6 and
' JaEnviado = 1 lock editing.
Imports GP.Dominio
Imports SUControls
Imports SULibrary
Imports VBLibrary

Friend Class clsTriggerFENRETECConcClass
    Implements ITriggerTCE

    ''' <summary>
    ''' Returned unchanged by ITriggerTCE_HeightCamposTCE.
    ''' </summary>
    Private Const HEIGHT_CAMPOS_TCE As Short = 400

    Private WithEvents gridClassificados As ISUGrid
    Private WithEvents FORM_ME As VB6Form

    ''' <summary>
    ''' Holds the grid's column count as read right after the new column is added. Fetch compares
    ''' Col against it, and Delete and ValidarCampos move grid focus to it.
    ''' </summary>
    Private idxColTipoDeAlteracaoPosse As Integer
    ''' <summary>
    ''' Row object currently being handled. It stays Nothing until Ler, Evento, Gravar or Excluir
    ''' assigns it, and the grid handlers read it without a check.
    ''' </summary>
    Private classificado As ConcursoClassificado

    Private colunaTipoAlteracaoPosse As SUGridColumn
    Private colunaDataDesistencia As SUGridColumn
    Private colunaDataPrevisaPosse As SUGridColumn
    Private controladorFENRETEC As clsTriggerFENRETECComum
    ''' <summary>
    ''' Columns that were editable right after Init added the dropdown.
    ''' DefinirColunasHabilitadasEdicao never enables a column outside this list.
    ''' </summary>
    Private colunasEditaveis As List(Of SUGridColumn) = New List(Of SUGridColumn)

    ''' <summary>
    ''' Loads every row of DORVOLIXTipoAlteracaoPosse, ordered by Codigo, to fill the dropdown.
    ''' </summary>
    Private Function ObterListaDORVOLIXTipoAlteracaoPosse() As clsContainer
        Dim container As New clsContainer
        Dim sql As String

        sql = "
select
    Id, 
    Codigo, 
    Descricao 
from DORVOLIXTipoAlteracaoPosse 
order by codigo"
        container.LoadFromSQL(sql, glbDatabaseEmpresaODBC, 0, False)
        ObterListaDORVOLIXTipoAlteracaoPosse = container
    End Function

    Private Sub AdcionaCamposNaGrid(parForm As VB6Form)
        Dim idxDataPedidoProrrogacaoPosse As Integer
        Dim idxDataPrevistaPosse As Integer

        Dim containerDORVOLIXTipoAlteracaoPosse As clsContainer

        ' Criando o campo Tipo de Alteração da Posse
        idxDataPedidoProrrogacaoPosse = GetColumnIndexByHeader("Data Pedido Prorrogação Posse")
        colunaTipoAlteracaoPosse = gridClassificados.AddColumn("Tipo de Alteração da Posse",
            SUGridColumnDataType.varchar, idxDataPedidoProrrogacaoPosse + 1)

        colunaTipoAlteracaoPosse.Editable = True
        colunaTipoAlteracaoPosse.ColumnType = SUGridColumnType.dropdownlist
        colunaTipoAlteracaoPosse.Width = 55
        colunaTipoAlteracaoPosse.Alignment = SUGridAlignment.Left
        colunaTipoAlteracaoPosse.HeaderAlign = SUGridAlignment.Left
        colunaTipoAlteracaoPosse.SetComboboxColumn(gridClassificados)

        ' Must be read after AddColumn so that the count already includes the new column.
        idxColTipoDeAlteracaoPosse = gridClassificados.Columns

        containerDORVOLIXTipoAlteracaoPosse = ObterListaDORVOLIXTipoAlteracaoPosse()
        ' Blank first item with value 0. CellValidate treats 0 as clearing the type, and Fetch
        ' shows 0 as blank so it matches this item.
        colunaTipoAlteracaoPosse.AddComboBoxItem(1, 0, "")
        Do Until containerDORVOLIXTipoAlteracaoPosse.EOF
            ' Items go at position Index + 1 so they follow the blank item. The value kept is the
            ' table Id, while the text shows "Codigo - Descricao", for example "7 - " followed by
            ' that row's description.
            colunaTipoAlteracaoPosse.AddComboBoxItem(containerDORVOLIXTipoAlteracaoPosse.Index + 1,
                    containerDORVOLIXTipoAlteracaoPosse.Fields("Id").AsInteger,
                    containerDORVOLIXTipoAlteracaoPosse.Fields("codigo").AsInteger &
                    " - " & containerDORVOLIXTipoAlteracaoPosse.Fields("descricao").AsString)
            containerDORVOLIXTipoAlteracaoPosse.MoveNext()
        Loop

        ' Buscando as colunas definidas no MSF
        colunaDataDesistencia = gridClassificados.Column(GetColumnIndexByHeader("Data de Desistência"))
        ' Unlike the desistência lookup, this one indexes Column with the header's Order minus
        ' one. ValidarCampos uses the same offset when it focuses this column.
        idxDataPrevistaPosse = GetColumnIndexByHeader("Data Prevista Posse") - 1
        colunaDataPrevisaPosse = gridClassificados.Column(idxDataPrevistaPosse)
    End Sub

    ''' <summary>
    ''' Rewinds the parameters before reading the object. A type of 0 or a zero classification
    ''' number means the link row should go, so the result comes from Delete, which is False when
    ''' removal is refused. Otherwise the call always returns True.
    ''' </summary>
    Private Function ITriggerTCE_Gravar(ByVal parIncluir As Boolean, ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar
        parParametros.MoveFirst()
        classificado = parParametros.Fields("objClassificado").AsObject
        If classificado.cdTipoAlteracaoPosse = 0 OrElse classificado.nrClassificacao = 0# Then
            ITriggerTCE_Gravar = Delete(classificado)
        Else
            ' The caller's parIncluir is overwritten. Insert or update is decided only by whether
            ' a link row already exists for this classification ID.
            parIncluir = Not supExisteSQL($"
Select TOP 1 1 
From DORVOLIXTipoAlteracaoPosseConcursoClassificacao 
Where IdCONC_Classificacao = {classificado.ID}",
                512, glbDatabaseEmpresaODBC)
            If parIncluir Then
                Insert(classificado)
            Else
                Update(classificado)
            End If

            ITriggerTCE_Gravar = True
        End If
    End Function

    ''' <summary>
    ''' DataAlteracao defaults to the server's CURRENT_TIMESTAMP. Only type 7 yields a real date,
    ''' which is then written as a quoted yyyy-MM-dd literal.
    ''' </summary>
    Private Sub Insert(classificado As ConcursoClassificado)
        Dim dataAlteracao As Date
        Dim sqlDataAlteracao As String

        dataAlteracao = ObtemDataAlteracao(classificado)
        sqlDataAlteracao = "CURRENT_TIMESTAMP"
        If dataAlteracao > Date.MinValue Then
            sqlDataAlteracao = $"'{dataAlteracao:yyyy-MM-dd}'"
        End If

        funCreateRecordsetEx($"
INSERT INTO DORVOLIXTipoAlteracaoPosseConcursoClassificacao(
    IdCONC_Classificacao,
    IdDORVOLIXTipoAlteracaoPosse,
    DataAlteracao) 
values(
    {classificado.ID},    
    {classificado.cdTipoAlteracaoPosse},
    {sqlDataAlteracao})", 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DDL, glbPlataforma)
        ' Restores the default mouse pointer once the statement has run.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Type 7 takes its date from DtPrevistaPosse through CDate. Every other type returns
    ''' Date.MinValue, which Insert and Update read as "no date, use CURRENT_TIMESTAMP".
    ''' </summary>
    Private Function ObtemDataAlteracao(classificado As ConcursoClassificado) As Date
        If classificado.cdTipoAlteracaoPosse = 7 Then ' Prorrogação por motivo de saúde
            ObtemDataAlteracao = CDate(classificado.DtPrevistaPosse)
        Else
            ObtemDataAlteracao = Date.MinValue
        End If
    End Function

    ''' <summary>
    ''' Builds the date the same way as Insert, but writes only when NecessitaAlterar reports a
    ''' difference. Re-saving an unchanged non-7 type therefore keeps the stored DataAlteracao
    ''' instead of refreshing it to the current time.
    ''' </summary>
    Private Sub Update(classificado As ConcursoClassificado)
        Dim dataAlteracao As Date
        Dim sqlDataAlteracao As String

        dataAlteracao = ObtemDataAlteracao(classificado)
        sqlDataAlteracao = "CURRENT_TIMESTAMP"
        If dataAlteracao > Date.MinValue Then
            sqlDataAlteracao = $"'{dataAlteracao:yyyy-MM-dd}'"
        End If

        If NecessitaAlterar(classificado, dataAlteracao) Then
            funCreateRecordsetEx($"
UPDATE DORVOLIXTipoAlteracaoPosseConcursoClassificacao SET
    IdDORVOLIXTipoAlteracaoPosse = {classificado.cdTipoAlteracaoPosse},
    DataAlteracao = {sqlDataAlteracao}
WHERE IdCONC_Classificacao =  {classificado.ID}",
                512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DDL, glbPlataforma)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If
    End Sub

    ''' <summary>
    ''' Compares the stored link row with the object. The result is True when the stored type
    ''' differs, or when the stored type is 7 and its date differs from the new one. For example,
    ''' stored 7 and new 7 with a new date gives True, while stored 3 and new 3 gives False. The
    ''' dataAlteracao parameter is ByVal, so overwriting it here does not reach the caller.
    ''' </summary>
    Private Function NecessitaAlterar(classificado As ConcursoClassificado, ByVal dataAlteracao As Date) As Boolean
        Dim sql As String
        Dim dataAlteracaoBanco As New clsContainer

        sql = $"
SELECT 
    IdDORVOLIXTipoAlteracaoPosse, 
    DataAlteracao 
FROM DORVOLIXTipoAlteracaoPosseConcursoClassificacao
WHERE IdCONC_Classificacao = {classificado.ID}"

        Call dataAlteracaoBanco.LoadFromSQL(sql, glbDatabaseEmpresaODBC, 512, False)
        If classificado.cdTipoAlteracaoPosse <> 7 Then
            dataAlteracao = dataAlteracaoBanco.Fields("DataAlteracao").AsDate
        End If

        NecessitaAlterar = (dataAlteracaoBanco.Fields("IdDORVOLIXTipoAlteracaoPosse").AsInteger <> classificado.cdTipoAlteracaoPosse) _
            OrElse
            (dataAlteracaoBanco.Fields("IdDORVOLIXTipoAlteracaoPosse").AsInteger = 7 _
                AndAlso (dataAlteracaoBanco.Fields("DataAlteracao").AsDate <> dataAlteracao))
    End Function

    ''' <summary>
    ''' True when any link row of this classification is joined to an alteração de posse event with
    ''' SituacaoUId = 6 and JaEnviado = 1.
    ''' </summary>
    Private Function AlteracaoDePosseEnviadaEAceitaPeloTce(ByVal idCONCClassificacao As Integer) As Boolean
        Dim sql As String

        ' Caso haja algum evento já enviado ao TCE
        sql = $"
SELECT TOP 1 1 
FROM DORVOLIXTipoAlteracaoPosseConcursoClassificacao TAP
	INNER JOIN DORVOLIX_EVENTOCONCURSO_ALTERACAOPOSSE AP ON AP.DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId = TAP.Id
    INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = AP.EventoUId
WHERE TAP.IdCONC_Classificacao = {idCONCClassificacao}
  AND EVT.SituacaoUId = 6
  AND EVT.JaEnviado = 1"
        AlteracaoDePosseEnviadaEAceitaPeloTce = supExisteSQL(sql, 512, glbDatabaseEmpresaODBC)
    End Function

    ''' <summary>
    ''' Uses the same joins and filters, but takes only the newest event by Data and checks whether
    ''' its type Codigo equals ProrrogacaoPorMotivoDeSaude. It returns False when there is no such
    ''' event.
    ''' </summary>
    Private Function UltimaAlteracaoDePosseEnviadaEAceitaPeloTceEhProrrogacaoPorMotivoDeSaude(ByVal idCONCClassificacao As Integer) As Boolean
        Dim sql As String
        Dim rs As DAORecordset = Nothing

        sql = $"
SELECT TOP 1 
    T.Codigo AS TipoAlteracaoPosse 
FROM DORVOLIXTipoAlteracaoPosseConcursoClassificacao TAP
    INNER JOIN DORVOLIXTipoAlteracaoPosse T ON T.Id = TAP.IdDORVOLIXTipoAlteracaoPosse
	INNER JOIN DORVOLIX_EVENTOCONCURSO_ALTERACAOPOSSE AP ON AP.DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId = TAP.Id
    INNER JOIN DORVOLIX_EVENTOS EVT ON EVT.UId = AP.EventoUId
WHERE TAP.IdCONC_Classificacao = {idCONCClassificacao}
  AND EVT.SituacaoUId = 6
  AND EVT.JaEnviado = 1
ORDER BY Data DESC"
        Try
            funConsultaSQLEx(sql, 512, glbDatabaseEmpresaODBC, rs)

            If rs.EOF Then
                UltimaAlteracaoDePosseEnviadaEAceitaPeloTceEhProrrogacaoPorMotivoDeSaude = False
                Exit Function
            End If

            UltimaAlteracaoDePosseEnviadaEAceitaPeloTceEhProrrogacaoPorMotivoDeSaude =
                    rs("TipoAlteracaoPosse").Value = Enums.FenreTecTipoAlteracaoPosse.ProrrogacaoPorMotivoDeSaude
        Finally
            ' Runs on the early Exit Function path as well, so the recordset is closed whichever
            ' way the function leaves.
            rs.FecharRecordSet()
        End Try
    End Function

    ''' <summary>
    ''' Refuses once a change has been sent and accepted: it shows the message, moves focus to the
    ''' type column and leaves the row in place. Otherwise it removes every link row of this
    ''' classification.
    ''' </summary>
    Private Function Delete(classificado As ConcursoClassificado) As Boolean
        If AlteracaoDePosseEnviadaEAceitaPeloTce(classificado.ID) Then
            supSMsgBox("Não é permitido excluir o Tipo da Alteração de Posse após já ter sido enviada ao TCE.", vbExclamation)
            gridClassificados.ColumnIndex = idxColTipoDeAlteracaoPosse
            Delete = False
            Exit Function
        End If

        funExecutaSQLEx($"
DELETE FROM DORVOLIXTipoAlteracaoPosseConcursoClassificacao
WHERE IdCONC_Classificacao =  {classificado.ID}",
            512, glbDatabaseEmpresaODBC)
        Delete = True
    End Function

    Private Sub trgClassificados_RowChange() Handles gridClassificados.RowChange
        HabilitarDesabilitarColunas()
    End Sub

    ''' <summary>
    ''' All three posse columns first follow inConvocado = "Sim", and a non-convoked row ends with
    ''' all three locked. For a convoked row, a newest accepted event of health extension keeps the
    ''' type editable and opens each date column only when the current type matches it. Any other
    ''' accepted event locks all three, and with no accepted event they stay editable.
    ''' </summary>
    Private Sub HabilitarDesabilitarColunas()
        Dim ehConvocado As Boolean

        ehConvocado = (classificado.inConvocado = "Sim")
        colunaTipoAlteracaoPosse.Editable = ehConvocado
        colunaDataDesistencia.Editable = ehConvocado
        colunaDataPrevisaPosse.Editable = ehConvocado

        If Not ehConvocado Then
            Exit Sub
        End If

        Dim alteracaoEnviadaEAceita As Boolean
        alteracaoEnviadaEAceita = AlteracaoDePosseEnviadaEAceitaPeloTce(classificado.ID)

        If UltimaAlteracaoDePosseEnviadaEAceitaPeloTceEhProrrogacaoPorMotivoDeSaude(classificado.ID) Then
            colunaTipoAlteracaoPosse.Editable = True
            colunaDataPrevisaPosse.Editable = (classificado.cdTipoAlteracaoPosse = Enums.FenreTecTipoAlteracaoPosse.ProrrogacaoPorMotivoDeSaude)
            colunaDataDesistencia.Editable = (classificado.cdTipoAlteracaoPosse = Enums.FenreTecTipoAlteracaoPosse.Desistente)
        ElseIf alteracaoEnviadaEAceita Then
            colunaTipoAlteracaoPosse.Editable = False
            colunaDataPrevisaPosse.Editable = False
            colunaDataDesistencia.Editable = False
        End If
    End Sub

    ''' <summary>
    ''' Dispatches on the header text of the edited column. Setting Cancel rejects the typed value.
    ''' </summary>
    Public Sub gridClassificados_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles gridClassificados.CellValidate
        Dim tituloColuna As String
        tituloColuna = gridClassificados.Column(Col).Header

        Select Case tituloColuna
            Case "Tipo de Alteração da Posse"
                ' Val of a blank or non-numeric choice is 0, which means clearing. Clearing is
                ' refused while a valid desistência date exists, or when the entity is not in the
                ' Desconhecido state and a change has already been sent and accepted.
                If Val(Value) = 0 Then
                    If Not String.IsNullOrWhiteSpace(classificado.dtDesistencia) _
                    AndAlso VB6Methods.IsDate6(classificado.dtDesistencia) Then
                        supSMsgBox("Tipo da Alteração de Posse é obrigatório quando a data da desistência está preenchida.", vbExclamation)
                        Cancel = True
                        Exit Sub

                    ElseIf Not classificado.EstadoDaEntidade = DominioBase.EstadoEntidade.Desconhecido Then
                        If AlteracaoDePosseEnviadaEAceitaPeloTce(classificado.ID) Then
                            supSMsgBox("Não é permitido excluir o Tipo da Alteração de Posse após já ter sido enviado ao TCE.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    classificado.cdTipoAlteracaoPosse = 0
                Else
                    ' Choosing Desistente opens the desistência date. Any other type empties that
                    ' date and locks it, and the health-extension check below does the same for
                    ' DtPrevistaPosse. Refresh redraws the row with the cleared values.
                    classificado.cdTipoAlteracaoPosse = Value
                    If classificado.cdTipoAlteracaoPosse = Enums.FenreTecTipoAlteracaoPosse.Desistente Then
                        colunaDataDesistencia.Editable = True
                    Else
                        classificado.dtDesistencia = String.Empty
                        colunaDataDesistencia.Editable = False
                        gridClassificados.Refresh(Row)
                    End If

                    If classificado.cdTipoAlteracaoPosse = Enums.FenreTecTipoAlteracaoPosse.ProrrogacaoPorMotivoDeSaude Then  'Prorrogação por motivo de saúde
                        colunaDataPrevisaPosse.Editable = True
                    Else
                        classificado.DtPrevistaPosse = String.Empty
                        colunaDataPrevisaPosse.Editable = False
                        gridClassificados.Refresh(Row)
                    End If
                End If
            ' Recomputes the column locks, and a row that is no longer convoked loses its type and
            ' both dates.
            Case "Convocado"
                Dim ehConvocado As Boolean

                ehConvocado = (classificado.inConvocado = "Sim")
                HabilitarDesabilitarColunas()

                If Not ehConvocado Then
                    classificado.cdTipoAlteracaoPosse = 0
                    classificado.dtDesistencia = String.Empty
                    classificado.DtPrevistaPosse = String.Empty
                    gridClassificados.Refresh(Row)
                End If
            Case "Data de Desistência"
                ' A valid desistência date sets the type to Desistente automatically. A blank or
                ' invalid value leaves the type as it was.
                If Not String.IsNullOrWhiteSpace(Value) AndAlso VB6Methods.IsDate6(Value) Then
                    classificado.cdTipoAlteracaoPosse = Enums.FenreTecTipoAlteracaoPosse.Desistente                        'Desistência
                    gridClassificados.Refresh(Row)
                End If
            Case "Data Prevista Posse"
                ' A blank expected date is refused while the type is 7.
                If String.IsNullOrWhiteSpace(Value) _
                AndAlso classificado.cdTipoAlteracaoPosse = 7 Then
                    supSMsgBox("Data Prevista da Posse é obrigatória quando o Tipo de Alteração de Posse é igual a '7 - Prorrogação por motivo de saúde'.", vbExclamation)
                    Cancel = True
                End If
            Case "Tipo de Deficiência"
                ' Deficiency, Índio, Afrodescendente and cota racial are kept mutually exclusive.
                ' Choosing one resets the others to "Não" and the deficiency code to 0.
                If classificado.cdTipoDeficiencia > 0 Then
                    classificado.inAfrodescendente = "Não"
                    classificado.inIndio = "Não"
                    classificado.inCotaRacial = "Não"
                    gridClassificados.Refresh(gridClassificados.RowIndex)
                End If

            Case "Índio"
                If classificado.inIndio = "Sim" Then
                    classificado.inAfrodescendente = "Não"
                    classificado.inCotaRacial = "Não"
                    classificado.cdTipoDeficiencia = 0
                    Call atualizaDescricaoDeficiencia()
                End If

            Case "Afrodescendente"
                If classificado.inAfrodescendente = "Sim" Then
                    classificado.inIndio = "Não"
                    classificado.inCotaRacial = "Não"
                    classificado.cdTipoDeficiencia = 0
                    Call atualizaDescricaoDeficiencia()
                End If

            Case "Optante pela Cota Racial"
                If classificado.inCotaRacial = "Sim" Then
                    classificado.inAfrodescendente = "Não"
                    classificado.inIndio = "Não"
                    classificado.cdTipoDeficiencia = 0
                    Call atualizaDescricaoDeficiencia()
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Looks up the TipoDeficiencia description for code 0 after the reset. An empty result shows a
    ''' warning and skips the redraw.
    ''' </summary>
    Private Sub atualizaDescricaoDeficiencia()
        classificado.dsTipoDeficiencia = BuscaInformacaoTabela(
            "GPG", "TipoDeficiencia", " cdTipoDeficiencia = 0", "dsTipoDeficiencia")

        If classificado.dsTipoDeficiencia = "" Then
            Call supSMsgBox("Tipo de Deficiência não cadastrado.", vbExclamation + vbOKOnly)
        Else
            gridClassificados.Refresh(gridClassificados.RowIndex)
        End If
    End Sub

    Public Sub gridClassificados_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles gridClassificados.Fetch
        ' Feeds the dropdown cell from the object, showing 0 as blank so it matches the empty
        ' first item.
        If Col = CShort(idxColTipoDeAlteracaoPosse) Then
            Value = classificado.cdTipoAlteracaoPosse
            If Value = "0" Then Value = ""
        End If
    End Sub

    ''' <summary>
    ''' Repeats the CellValidate rules at save time and focuses the offending column. When they
    ''' pass, a non-convoked row loses its type and all three dates, and the exclusivity rules run
    ''' in a fixed order. For example, deficiency 2 with Índio "Sim" ends with Índio "Não", because
    ''' the deficiency check runs first. Índio and Afrodescendente both "Sim" keeps Índio, so
    ''' precedence is deficiency, Índio, Afrodescendente, then cota.
    ''' </summary>
    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        If classificado.cdTipoAlteracaoPosse = 0 _
        AndAlso Not String.IsNullOrWhiteSpace(classificado.dtDesistencia) _
        AndAlso VB6Methods.IsDate6(classificado.dtDesistencia) Then
            supSMsgBox("Tipo da Alteração de Posse é obrigatório quando a data da desistência está preenchida.", vbExclamation)
            gridClassificados.ColumnIndex = idxColTipoDeAlteracaoPosse
            ValidarCampos = False

        ElseIf String.IsNullOrWhiteSpace(classificado.DtPrevistaPosse) _
        AndAlso classificado.cdTipoAlteracaoPosse = 7 Then
            gridClassificados.ColumnIndex = GetColumnIndexByHeader("Data Prevista Posse") - 1
            supSMsgBox("Data Prevista da Posse é obrigatória quando o Tipo de Alteração de Posse é igual a '7 - Prorrogação por motivo de saúde'.", vbExclamation)
            ValidarCampos = False
        Else
            If classificado.inConvocado <> "Sim" Then
                classificado.cdTipoAlteracaoPosse = 0
                classificado.dtDesistencia = String.Empty
                classificado.DtPedidoProrrogacaoPosse = String.Empty
                classificado.DtPrevistaPosse = String.Empty
            End If

            If classificado.cdTipoDeficiencia > 0 Then
                classificado.inAfrodescendente = "Não"
                classificado.inIndio = "Não"
                classificado.inCotaRacial = "Não"
            End If

            If classificado.inIndio = "Sim" Then
                classificado.cdTipoDeficiencia = 0
                classificado.inAfrodescendente = "Não"
                classificado.inCotaRacial = "Não"
            End If

            If classificado.inAfrodescendente = "Sim" Then
                classificado.cdTipoDeficiencia = 0
                classificado.inIndio = "Não"
                classificado.inCotaRacial = "Não"
            End If

            If classificado.inCotaRacial = "Sim" Then
                classificado.cdTipoDeficiencia = 0
                classificado.inAfrodescendente = "Não"
                classificado.inIndio = "Não"
            End If

            ValidarCampos = True
        End If
    End Function

    ''' <summary>
    ''' Compares headers without regard to case over columns 1 to Columns. It returns the matching
    ''' column's Order rather than the loop index, or 0 when nothing matches.
    ''' </summary>
    Private Function GetColumnIndexByHeader(header As String) As Integer
        Dim coluna As SUGridColumn

        For i As Integer = 1 To gridClassificados.Columns
            coluna = gridClassificados.Column(i)
            If coluna.Header.ToLower = header.ToLower Then
                GetColumnIndexByHeader = coluna.Order
                Exit Function
            End If
        Next

        GetColumnIndexByHeader = 0
    End Function

    ''' <summary>
    ''' Accepts every save without extra checks.
    ''' </summary>
    Private Function ITriggerTCE_Critica(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica
        ITriggerTCE_Critica = True
    End Function

    ''' <summary>
    ''' Order matters: the grid must be bound before the column is added, and the editable snapshot
    ''' must be taken after it so the new column is included. The controller is created last, and
    ''' Ler, LimparForm and PodeInserirExcluirLinhaNoGrid depend on it.
    ''' </summary>
    Private Sub ITriggerTCE_Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init
        FORM_ME = parForm
        gridClassificados = parForm.Controls6!trgClassificados
        AdcionaCamposNaGrid(parForm)
        ObterColunasEditaveis()
        Dim mskConcurso As SUMask = parForm.Controls6!mskConcurso
        controladorFENRETEC = New clsTriggerFENRETECComum(parForm, mskConcurso, True)
    End Sub

    ''' <summary>
    ''' Captures editability as it stands at Init. Later locking never widens this set.
    ''' </summary>
    Private Sub ObterColunasEditaveis()
        Dim coluna As SUGridColumn

        For i As Integer = 1 To gridClassificados.Columns
            coluna = gridClassificados.Column(i)
            If coluna.Editable Then
                colunasEditaveis.Add(coluna)
            End If
        Next
    End Sub

    Private Function ITriggerTCE_HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        ITriggerTCE_HeightCamposTCE = HEIGHT_CAMPOS_TCE
    End Function

    ''' <summary>
    ''' Refreshes the object's type from the stored link row. When a contest year is present, it
    ''' reloads the controller and reapplies editability from the controller's EnviadoAoTCE flag.
    ''' </summary>
    Private Sub ITriggerTCE_Ler(parParametros As clsContainer) Implements ITriggerTCE.Ler
        Dim cdTipoConcurso As Integer
        Dim cdNroAno As Integer
        Dim qrsTipoAlteracao As clsContainer
        Dim sql As String

        classificado = parParametros.Fields("objClassificado").AsObject

        If Not classificado Is Nothing Then
            ' Carrega o tipo de alteração da posse
            qrsTipoAlteracao = New clsContainer
            sql = $"
Select 
    IdDORVOLIXTipoAlteracaoPosse 
From DORVOLIXTipoAlteracaoPosseConcursoClassificacao 
Where IdCONC_Classificacao = {classificado.ID}"

            qrsTipoAlteracao.LoadFromSQL(sql, glbDatabaseEmpresaODBC, 0, False)

            classificado.cdTipoAlteracaoPosse = qrsTipoAlteracao.Fields("IdDORVOLIXTipoAlteracaoPosse").AsInteger
        End If

        cdTipoConcurso = parParametros.Fields("cdTipoConcurso").AsInteger
        cdNroAno = parParametros.Fields("cdNroAno").AsInteger

        If cdNroAno > 0 Then
            controladorFENRETEC.Ler(cdTipoConcurso, cdNroAno)
            DefinirColunasHabilitadasEdicao(False)
        End If
    End Sub

    ''' <summary>
    ''' With False, a column is editable only if it is in the snapshot, and either nothing was sent
    ''' to the TCE or it is one of the three posse columns. With True, the snapshot is restored as
    ''' it was.
    ''' </summary>
    Private Sub DefinirColunasHabilitadasEdicao(Optional todasHabilitadas As Boolean = False)
        For i As Integer = 1 To gridClassificados.Columns
            Dim coluna As SUGridColumn = gridClassificados.Column(i)
            If Not todasHabilitadas Then
                coluna.Editable = colunasEditaveis.Exists(Function(c) (c Is coluna)) _
                    AndAlso
                    (
                      (controladorFENRETEC.EnviadoAoTCE = False) _
                      OrElse
                      (controladorFENRETEC.EnviadoAoTCE = True _
                        AndAlso
                        ((coluna Is colunaTipoAlteracaoPosse) _
                        OrElse (coluna Is colunaDataDesistencia) _
                        OrElse (coluna Is colunaDataPrevisaPosse)))
                    )
            Else
                coluna.Editable = colunasEditaveis.Exists(Function(c) (c Is coluna))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only the "InformarObjetosParaTrigger" event swaps the shared object, and every other event
    ''' is ignored.
    ''' </summary>
    Public Sub Evento(parParametros As clsContainer) Implements ITriggerTCE.Evento
        If parParametros.Fields("Evento").AsString = "InformarObjetosParaTrigger" Then
            classificado = parParametros.Fields("objClassificado").AsObject
        End If
    End Sub

    Private Function ITriggerTCE_Excluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir
        ' The Finally resets the mouse pointer even when Delete throws.
        Try
            classificado = parParametros.Fields("objClassificado").AsObject
            Return Delete(classificado)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Function


    ' Método utilizado para validar modificações que precisam ser feitas na Limpeza do form, para comportar a visualização da entidade em estado de Não Manutenível.
    ' Sempre adicionar a chamada desse método na Limpeza do form, após a limpeza das entidades principais da tela.

    Public Sub LimparForm() Implements ITriggerTCE.LimparForm
        Call controladorFENRETEC.Limpar()
    End Sub
    'Para permitir ou não a inserção ou a exclusão de uma linha no GRID de configuração de comportamento - manual.
    Public Function PodeInserirExcluirLinhaNoGrid(ByVal grid As SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        ' Inserting or removing rows in the classification grid is blocked once the controller
        ' reports the contest as sent. Any other grid is always allowed.
        If grid Is gridClassificados Then
            PodeInserirExcluirLinhaNoGrid = controladorFENRETEC.EnviadoAoTCE = False
        Else
            PodeInserirExcluirLinhaNoGrid = True
        End If
    End Function
    'Método responsável em efetuar validações em relação ao registro selecionado para Exclusão.
    Public Function CriticaExcluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        ' No deletion check is made, so every deletion passes this step.
        CriticaExcluir = True
    End Function

    Public Function CarregaSituacaoIntervalos(parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        ' Always reports success without reading the intervals.
        CarregaSituacaoIntervalos = True
    End Function

    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        ' Always returns 0.
        BuscaTipoAfastamentoTela = 0
    End Function

End Class
