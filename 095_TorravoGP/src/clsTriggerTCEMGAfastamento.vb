' Keeps a return-date and preliminary-leave extension on a leave grid, kept in step with the
' TCMG_HISTORICO_AFASTAMENTO table. Init appends three columns to the host grid and creates an
' in-memory cache, containerDados, with one record per grid row, keyed by "linha". Ler and Evento
' fill the cache from the database; the grid's Fetch, CellValidate and ButtonClick handlers read
' and write it; Critica checks it; Gravar and Excluir write to the table. Init must run first,
' because it creates the cache and sets Coluna, which the other handlers depend on.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Class clsTriggerTCEMGAfastamento
    Implements ITriggerTCE


    ''' <summary>
    ''' Host grid named "trgMovimento". WithEvents lets Fetch, CellValidate and ButtonClick below
    ''' handle its events.
    ''' </summary>
    Private WithEvents gridClassificados As SUControls.SUGrid
    ''' <summary>
    ''' Cache of one record per grid row, matched on "linha". Every lookup scans it from MoveFirst
    ''' to EOF, so when two records share a row, the last match wins.
    ''' </summary>
    Private containerDados As clsContainer

    ''' <summary>
    ''' Index of the last column added by AdcionaCampoNaGrid ("Data Prevista de Retorno"). The
    ''' return-date branches of the grid handlers compare against it.
    ''' </summary>
    Private Coluna As Short
    ''' <summary>
    ''' When True, Fetch may fill an empty return date from the end-of-leave date. It is set False
    ''' when the user clears the return date, or when a Critica check fails, so the end date is not
    ''' pushed back into the cell.
    ''' </summary>
    Private Carregou As Boolean

    Private WithEvents FORM_ME As VB6Form

    ''' <summary>
    ''' Each later handler relies on the grid, the cache and Coluna set up here, so this call must
    ''' come before any of them.
    ''' </summary>
    Private Sub ITriggerTCE_Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init
        FORM_ME = parForm
        gridClassificados = parForm.Controls6.Item("trgMovimento")
        containerDados = New clsContainer
        AdcionaCampoNaGrid(parForm)
        Carregou = True
    End Sub

    ''' <summary>
    ''' Has no body, so it returns 0, the Short default.
    ''' </summary>
    Private Function ITriggerTCE_HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE

    End Function
    ''' <summary>
    ''' Loads or refreshes the cache record for the row described by parParametros, the same way
    ''' Evento does for "InserirLinha".
    ''' </summary>
    Private Sub ITriggerTCE_Ler(parParametros As clsContainer) Implements ITriggerTCE.Ler
        InserirLinhaContainer(parParametros)
        Carregou = True
    End Sub

    ''' <summary>
    ''' Chooses the return date to save. A date in parParametros is used whenever it is not empty or
    ''' "0". The cached date is used only when the parameter date is empty and the cache holds a
    ''' real value. Example: if the cache holds "15/03/2024" and the parameter is "", the cached
    ''' date is saved; if the parameter is "20/03/2024", that one is saved.
    ''' </summary>
    Private Function ITriggerTCE_Gravar(parIncluir As Boolean, parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar
        Dim linha = parParametros.Fields("linha").AsInteger
        Dim dataPrevisaoRetorno = buscarDataHistorico(linha)
        ' buscarDataHistorico returns "0" when no cache record matches the row, so the "0" test
        ' covers an uncached row as well as an empty one.
        If IsNull(dataPrevisaoRetorno) Or dataPrevisaoRetorno = "" Or dataPrevisaoRetorno = "0" Then
            InserirDataHistoricoAfastamento(parParametros, parParametros.Fields("dataPrevisaoRetorno").AsString)
        ElseIf Not IsNull(parParametros.Fields("dataPrevisaoRetorno").AsString) And parParametros.Fields("dataPrevisaoRetorno").AsString <> "" And parParametros.Fields("dataPrevisaoRetorno").AsString <> "0" Then
            InserirDataHistoricoAfastamento(parParametros, parParametros.Fields("dataPrevisaoRetorno").AsString)
        Else
            InserirDataHistoricoAfastamento(parParametros, dataPrevisaoRetorno)
        End If

    End Function
    ''' <summary>
    ''' Scans the whole cache and returns the return date of the last record whose "linha" equals
    ''' Row. It returns "0" when nothing matches. The cursor is left at EOF.
    ''' </summary>
    Private Function buscarDataHistorico(Row As Short) As String

        Dim dataFimAfastamento = "0"
        containerDados.MoveFirst()
        Do Until containerDados.EOF
            If containerDados.Fields("linha").AsInteger = Row Then
                dataFimAfastamento = containerDados.Fields("dataPrevisaoRetorno").AsString
            End If
            containerDados.MoveNext()
        Loop
        buscarDataHistorico = dataFimAfastamento
    End Function
    ''' <summary>
    ''' Deletes the history record. It reads cdMatricula, SQCONTRATO and DTINICIOAFASTAMENTO from
    ''' parParametros, while Gravar reads matricula, contrato and dataInicioAfastamento.
    ''' </summary>
    Private Function ITriggerTCE_Excluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir
        deletarHistoricoAfastamento(parParametros)
    End Function
    Private Sub deletarHistoricoAfastamento(parParametros As clsContainer)
        Dim sql As String
        sql = "         DELETE FROM TCMG_HISTORICO_AFASTAMENTO"
        sql = sql & " WHERE cdMatricula = " & parParametros.Fields("cdMatricula").AsInteger
        sql = sql & "   AND SQCONTRATO = " & parParametros.Fields("SQCONTRATO").AsInteger
        sql = sql & "   AND DTINICIOAFASTAMENTO = " & parParametros.Fields("DTINICIOAFASTAMENTO").AsString
        supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Empties the cache and restores Carregou, so defaulting from the end date works again for the
    ''' next record.
    ''' </summary>
    Private Sub ITriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm
        Carregou = True
        containerDados.DeleteAll()
    End Sub

    ''' <summary>
    ''' Has no body, so it returns False, the Boolean default.
    ''' </summary>
    Private Function ITriggerTCE_ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos

    End Function
    Public Sub clsTriggerTCE_IncluirNovaAba(parArrayTabs() As String)

    End Sub

    ''' <summary>
    ''' Goes through every cached row. Before the check, an empty return date or "00:00:00" is
    ''' stored as the zero date. Rows with a start date are checked by isCampoValido. A passing row
    ''' sets the result to True. The first failing row sets the result to False, clears Carregou and
    ''' stops the scan. A preliminary flag without a preliminary date also sets the result to True.
    ''' </summary>
    Private Function ITriggerTCE_Critica(parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica
        Dim deuErro As Boolean = False
        Carregou = True
        containerDados.MoveFirst()
        Do Until containerDados.EOF
            ' The zero date shows as "00:00:00" when read as text, so both spellings of "no date"
            ' end up as the same value, which isCampoValido recognises.
            If containerDados.Fields("dataPrevisaoRetorno").AsString = "00:00:00" Or containerDados.Fields("dataPrevisaoRetorno").AsString = "" Then
                containerDados.Fields("dataPrevisaoRetorno").AsDate = "00:00:00"
            End If
            If containerDados.Fields("dataInicioAfastamento").AsString <> "00:00:00" Then
                If isCampoValido(containerDados.Fields("dataInicioAfastamento").AsDate, containerDados.Fields("dataPrevisaoRetorno").AsDate) Then
                    deuErro = True
                    Carregou = True
                Else
                    Carregou = False
                    deuErro = False
                    Exit Do
                End If
            End If

            ' A nonzero InAfastPreliminar ("Sim" in the grid stores -1) needs a DtAfastPreliminar.
            ' This rule is applied even to rows whose start date check is skipped.
            If containerDados.Fields("InAfastPreliminar").AsInteger <> 0 AndAlso containerDados.Fields("DtAfastPreliminar").AsString = "" Then
                deuErro = True
            End If

            containerDados.MoveNext()
        Loop
        ITriggerTCE_Critica = deuErro
    End Function

    ''' <summary>
    ''' Of all event names, only "InserirLinha" does anything. It loads or updates the cache record
    ''' for the row passed in.
    ''' </summary>
    Public Sub Evento(parParametros As clsContainer) Implements ITriggerTCE.Evento
        If parParametros.Fields("Evento").AsString = "InserirLinha" Then
            InserirLinhaContainer(parParametros)
        End If
    End Sub

    ''' <summary>
    ''' Supplies the display text for the added columns. Value is passed ByRef and stays unchanged
    ''' when no cache record matches Row, so the grid keeps whatever it already had.
    ''' </summary>
    Public Sub gridClassificados_Fetch(
         ByRef Row As Integer,
         ByRef Col As Short,
         ByRef Value As String
        ) Handles gridClassificados.Fetch
        If Col = Coluna Then
            containerDados.MoveFirst()
            Do Until containerDados.EOF

                If containerDados.Fields("linha").AsInteger = Row Then
                    Value = containerDados.Fields("dataPrevisaoRetorno").AsString
                    ' When the return date is empty or zero, a real end date exists and Carregou
                    ' is True, the end date is shown and also written into the cache. Example: a
                    ' return date of "" and an end date of "31/05/2024" give "31/05/2024" in both
                    ' the cell and the cache.
                    If (Value = "" Or Value = "00:00:00") And (containerDados.Fields("dataFimAfastamento").AsString <> "" And containerDados.Fields("dataFimAfastamento").AsString <> "00:00:00") And Carregou = True Then
                        Value = containerDados.Fields("dataFimAfastamento").AsString
                        containerDados.Fields("dataPrevisaoRetorno").AsString = Value
                    ElseIf Value = "00:00:00" Then
                        Value = ""
                    End If
                End If
                containerDados.MoveNext()
            Loop
        End If
        ' Column 25 shows the stored InAfastPreliminar value, which the grid's value list shows as
        ' "Não" for 0 and "Sim" for -1.
        If Col = 25 Then
            containerDados.MoveFirst()
            Do Until containerDados.EOF

                If containerDados.Fields("linha").AsInteger = Row AndAlso
                    Not Value = containerDados.Fields("InAfastPreliminar").AsString Then
                    Value = containerDados.Fields("InAfastPreliminar").AsString
                End If
                containerDados.MoveNext()
            Loop
        End If

        ' Column 26 shows DtAfastPreliminar as dd/MM/yyyy only when it is stored; otherwise Value
        ' is left as passed in.
        If Col = 26 Then
            containerDados.MoveFirst()
            Do Until containerDados.EOF

                If containerDados.Fields("linha").AsInteger = Row AndAlso
                    Not containerDados.Fields("DtAfastPreliminar").AsString = "" Then
                    Value = Format(containerDados.Fields("DtAfastPreliminar").AsDate, "dd/MM/yyyy")
                End If
                containerDados.MoveNext()
            Loop
        End If
    End Sub
    ''' <summary>
    ''' Copies edits from the grid into the cache for the edited row: column 3 holds the start date,
    ''' column 5 the end date, Coluna the return date and column 25 the preliminary flag.
    ''' </summary>
    Public Sub gridClassificados_CellValidate(
        ByRef Row As Integer,
        ByRef Col As Short,
        ByRef Value As String,
        ByRef Cancel As Boolean
    ) Handles gridClassificados.CellValidate


        If Col = 3 Then
            containerDados.MoveFirst()
            Do Until containerDados.EOF
                If containerDados.Fields("linha").AsInteger = Row Then
                    containerDados.Fields("dataInicioAfastamento").AsString = Value
                End If
                containerDados.MoveNext()
            Loop

        ElseIf Col = 5 Then
            containerDados.MoveFirst()
            Do Until containerDados.EOF
                If containerDados.Fields("linha").AsInteger = Row Then
                    containerDados.Fields("dataFimAfastamento").AsString = Value
                    ' Refresh makes Fetch run again, so a return date that is still empty can show
                    ' the new end date.
                    gridClassificados.Refresh()
                End If
                containerDados.MoveNext()
            Loop

        ElseIf Col = Coluna Then

            containerDados.MoveFirst()
            Do Until containerDados.EOF
                If containerDados.Fields("linha").AsInteger = Row Then
                    ' A blank entry becomes the zero date, which isCampoValido rejects. Clearing
                    ' the cell therefore cancels the edit and shows the "obrigatório" message box.
                    If Value = "" Then Value = "00:00:00"
                    Cancel = Not isCampoValido(containerDados.Fields("dataInicioAfastamento").AsDate, CDate6(Value))
                    ' A blank entry stores an empty string and clears Carregou, so Fetch will not
                    ' fill the end date back into this cell.
                    If Value <> "00:00:00" Then
                        containerDados.Fields("dataPrevisaoRetorno").AsString = Value
                        Carregou = True
                    Else
                        containerDados.Fields("dataPrevisaoRetorno").AsString = ""
                        Carregou = False
                    End If
                End If
                containerDados.MoveNext()
            Loop
        ElseIf Col = 25 Then
            containerDados.MoveFirst()
            Do Until containerDados.EOF
                If containerDados.Fields("linha").AsInteger = Row Then
                    containerDados.Fields("InAfastPreliminar").AsString = Value
                End If
                containerDados.MoveNext()
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Upserts the history record for the matricula, contrato and start date found in
    ''' parParametros. Nothing is written when parParametros has no records. condicionada is -1,
    ''' matching the grid's "Sim" value, only when a preliminary date is given.
    ''' </summary>
    Private Sub InserirDataHistoricoAfastamento(parParametros As clsContainer, dataPrevisao As String)
        Dim linha As Short = parParametros.Fields("linha").AsInteger

        Dim InAfastPreliminar, DtAfastPreliminar As String

        Dim condicionada As Integer = 0
        If parParametros.Fields("DtAfastPreliminar").AsString <> "" Then
            condicionada = -1
            DtAfastPreliminar = Format6(parParametros.Fields("DtAfastPreliminar").AsDate, "yyyy-mm-dd", 0, 0)
        End If

        If parParametros.Count <> 0 Then
            Dim updateOrInsert As String = String.Empty
            ' The local InAfastPreliminar holds the return date in yyyy-mm-dd form, and it is
            ' written to DATA_PREVISTA_RETORNO.
            InAfastPreliminar = Format6(dataPrevisao, "yyyy-mm-dd", 0, 0)
            ' The existence check picks UPDATE or INSERT on the same three key columns: matricula,
            ' contract and start date.
            If ExisteRegistro(parParametros) Then
                updateOrInsert = $"
                UPDATE TCMG_HISTORICO_AFASTAMENTO SET
                    DATA_PREVISTA_RETORNO = '{TextoSql(InAfastPreliminar)}'
                    , InAfastPreliminar = {condicionada}
                    , DtAfastPreliminar = '{TextoSql(DtAfastPreliminar)}'
                WHERE CDMATRICULA = {parParametros.Fields("matricula").AsInteger}
                  AND SQCONTRATO = {parParametros.Fields("contrato").AsInteger}
                  AND DTINICIOAFASTAMENTO = '{parParametros.Fields("dataInicioAfastamento").AsDate.ToSql()}'"
            Else
                updateOrInsert = $"
                INSERT INTO TCMG_HISTORICO_AFASTAMENTO (
                    DATA_PREVISTA_RETORNO,
                    CDMATRICULA,
                    SQCONTRATO, 
                    DTINICIOAFASTAMENTO
                    , InAfastPreliminar
                    , DtAfastPreliminar    
                )
                VALUES (
                    '{TextoSql(InAfastPreliminar)}',
                    {parParametros.Fields("matricula").AsInteger},
                    {parParametros.Fields("contrato").AsInteger},
                    '{parParametros.Fields("dataInicioAfastamento").AsDate.ToSql()}'
                    , {condicionada}"
                ' In the INSERT, a missing preliminary date is stored as SQL null. The UPDATE
                ' writes the quoted text instead, which is '' when the date is missing.
                If condicionada = 0 Then
                    updateOrInsert &= ", null)"
                Else
                    updateOrInsert &= $", '{TextoSql(DtAfastPreliminar)}')"
                End If

            End If

            funExecutaSQLEx(updateOrInsert,, glbDatabaseEmpresaODBC)

        End If

    End Sub
    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a quoted SQL literal; for example
    ''' O'Neil becomes O''Neil. Nothing becomes an empty string.
    ''' </summary>
    Private Function TextoSql(valor As String) As String
        If valor Is Nothing Then Return String.Empty
        Return valor.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Sends a TOP 1 probe on the key columns and returns True when at least one row comes back.
    ''' </summary>
    Private Function ExisteRegistro(parParametros As clsContainer) As Boolean
        Dim sql = $"
SELECT TOP 1 1 
FROM TCMG_HISTORICO_AFASTAMENTO
WHERE CDMATRICULA = {parParametros.Fields("matricula").AsInteger}
  AND SQCONTRATO = {parParametros.Fields("contrato").AsInteger}
  AND DTINICIOAFASTAMENTO = '{parParametros.Fields("dataInicioAfastamento").AsDate.ToSql()}'"
        Dim rs = glbDatabaseEmpresaODBC.ConsultarSql(sql)

        Try
            Return Not rs.EOF
        Finally
            rs.FecharRecordSet()
        End Try
    End Function

    Private Sub alterarHistoricoAfastamento(ID As String, dataRetorno As String)
        glbSQL = "UPDATE TCMG_HISTORICO_AFASTAMENTO "
        glbSQL = glbSQL & " SET DATA_PREVISTA_RETORNO = " & " " & dataRetorno
        glbSQL = glbSQL & " and id = " & ID

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC)

    End Sub
    ''' <summary>
    ''' Loads the history record for the row's matricula, contract and start date. The start date is
    ''' formatted mm/dd/yyyy between # signs. The return date comes back as dd/mm/yyyy text (style
    ''' 103). The container returned can be empty.
    ''' </summary>
    Private Function buscaDataHistoricoAfastamento(parParametros As clsContainer) As clsContainer
        Dim containerDataHistoricoAfastamento As New clsContainer

        Dim dataInicio As String = "#" & Format6(parParametros.Fields("dataInicioAfastamento").AsString, "mm/dd/yyyy", 0, 0) & "#"


        glbSQL = "SELECT convert(varchar(10),data_prevista_retorno,103) as data_prevista_retorno"
        glbSQL = glbSQL & ", convert(varchar(10),DTINICIOAFASTAMENTO,108) as DTINICIOAFASTAMENTO "
        glbSQL = glbSQL & ", ID "
        glbSQL = glbSQL & ", InAfastPreliminar, DtAfastPreliminar "
        glbSQL = glbSQL & "FROM TCMG_HISTORICO_AFASTAMENTO "
        glbSQL = glbSQL & "WHERE cdMatricula = " & parParametros.Fields("matricula").AsInteger
        glbSQL = glbSQL & " AND SQCONTRATO = " & parParametros.Fields("contrato").AsInteger
        glbSQL = glbSQL & " AND DTINICIOAFASTAMENTO = " & dataInicio

        containerDataHistoricoAfastamento.LoadFromSQL(glbSQL, glbDatabaseEmpresaODBC)
        buscaDataHistoricoAfastamento = containerDataHistoricoAfastamento
    End Function
    ''' <summary>
    ''' Appends three columns, each placed at Columns + 1: the "Afastou Preliminarmente" flag list,
    ''' then "Data Afastamento Preliminar", then "Data Prevista de Retorno". Coluna is left on the
    ''' last of them.
    ''' </summary>
    Private Sub AdcionaCampoNaGrid(parForm As VB6Form)
        gridClassificados = parForm.Controls6.Item("trgMovimento")

        Coluna = gridClassificados.Columns + 1
        gridClassificados.Columns = Coluna


        gridClassificados.ColumnDataType(Coluna) = SUControls.SUGridColumnDataType.suGridInteger
        gridClassificados.ColumnName(Coluna) = "Afastou Preliminarmente"
        gridClassificados.ColumnEditable(Coluna) = True
        gridClassificados.VListColumn = Coluna
        gridClassificados.ColumnMask(Coluna) = "&&&&&"
        ' The value list maps the stored values 0 and -1 to the texts "Não" and "Sim". The flag is
        ' later tested as zero or nonzero.
        gridClassificados.VListData(1) = "0"
        gridClassificados.VListData(2) = "-1"
        gridClassificados.VListText(1) = "Não"
        gridClassificados.VListText(2) = "Sim"
        gridClassificados.VListStyle = 49
        gridClassificados.ColumnWidth(Coluna) = 21
        gridClassificados.ColumnAlign(Coluna) = SUControls.SUGridAlignment.suGridAlignmentLeft
        gridClassificados.ColumnHeaderAlign(Coluna) = SUControls.SUGridAlignment.suGridAlignmentLeft


        Coluna = gridClassificados.Columns + 1
        gridClassificados.Columns = Coluna
        gridClassificados.ColumnDataType(Coluna) = SUControls.SUGridColumnDataType.suGridDate
        gridClassificados.ColumnName(Coluna) = "Data Afastamento Preliminar"
        gridClassificados.ColumnEditable(Coluna) = True
        gridClassificados.ColumnType(Coluna) = SUControls.SUGridColumnType.suGridTypeList
        gridClassificados.VListColumn = Coluna
        gridClassificados.ColumnButton(Coluna) = True
        gridClassificados.ColumnWidth(Coluna) = 21
        gridClassificados.ColumnAlign(Coluna) = SUControls.SUGridAlignment.suGridAlignmentLeft
        gridClassificados.ColumnHeaderAlign(Coluna) = SUControls.SUGridAlignment.suGridAlignmentLeft
        gridClassificados.ColumnMask(Coluna) = "dd/mm/yyyy"

        Coluna = gridClassificados.Columns + 1
        gridClassificados.Columns = Coluna
        gridClassificados.ColumnDataType(Coluna) = SUControls.SUGridColumnDataType.suGridDate
        gridClassificados.ColumnName(Coluna) = "Data Prevista de Retorno"
        gridClassificados.ColumnEditable(Coluna) = True
        gridClassificados.ColumnType(Coluna) = SUControls.SUGridColumnType.suGridTypeList
        gridClassificados.VListColumn = Coluna
        gridClassificados.ColumnButton(Coluna) = True
        gridClassificados.ColumnWidth(Coluna) = 21
        gridClassificados.ColumnAlign(Coluna) = SUControls.SUGridAlignment.suGridAlignmentLeft
        gridClassificados.ColumnHeaderAlign(Coluna) = SUControls.SUGridAlignment.suGridAlignmentLeft
        gridClassificados.ColumnMask(Coluna) = "dd/mm/yyyy"
        Carregou = True
    End Sub
    ''' <summary>
    ''' Looks up the database history first, then adds a cache record for a new row or overwrites
    ''' the matching one. The return date comes from the history when a record exists; otherwise it
    ''' falls back to dataFimAfastamento.
    ''' </summary>
    Private Sub InserirLinhaContainer(parParametros As clsContainer)
        parParametros.MoveFirst()
        Dim containerDataHistorico As clsContainer = buscaDataHistoricoAfastamento(parParametros)
        If containerDados.Count = 0 Or Not ExisteLinha(parParametros.Fields("linha").AsInteger) Then
            containerDados.Insert()
            containerDados.Fields("linha").AsInteger = parParametros.Fields("linha").AsInteger
            containerDados.Fields("coluna").AsInteger = parParametros.Fields("coluna").AsInteger
            containerDados.Fields("matricula").AsString = parParametros.Fields("matricula").AsString
            containerDados.Fields("contrato").AsString = parParametros.Fields("contrato").AsString
            containerDados.Fields("dataInicioAfastamento").AsDate = parParametros.Fields("dataInicioAfastamento").AsDate
            containerDados.Fields("dataFimAfastamento").AsString = parParametros.Fields("dataFimAfastamento").AsString
            containerDados.Fields("ID").AsString = containerDataHistorico.Fields("ID").AsString
            If containerDataHistorico.Count <> 0 Then
                containerDados.Fields("dataPrevisaoRetorno").AsString = containerDataHistorico.Fields("data_prevista_retorno").AsString
            Else
                containerDados.Fields("dataPrevisaoRetorno").AsString = parParametros.Fields("dataFimAfastamento").AsString
            End If
            containerDados.Fields("InAfastPreliminar").AsInteger = containerDataHistorico.Fields("InAfastPreliminar").AsInteger
            ' The preliminary date is copied only when the stored flag is nonzero. The update
            ' branch below does not copy the flag itself.
            If containerDataHistorico.Fields("InAfastPreliminar").AsInteger Then
                containerDados.Fields("DtAfastPreliminar").AsDate = containerDataHistorico.Fields("DtAfastPreliminar").AsDate
            End If
        Else
            containerDados.MoveFirst()
            Do Until containerDados.EOF
                If containerDados.Fields("linha").AsInteger = parParametros.Fields("linha").AsInteger Then
                    containerDados.Fields("coluna").AsInteger = parParametros.Fields("coluna").AsInteger
                    containerDados.Fields("matricula").AsString = parParametros.Fields("matricula").AsString
                    containerDados.Fields("contrato").AsString = parParametros.Fields("contrato").AsString
                    containerDados.Fields("dataFimAfastamento").AsString = parParametros.Fields("dataFimAfastamento").AsString
                    containerDados.Fields("dataInicioAfastamento").AsDate = parParametros.Fields("dataInicioAfastamento").AsDate
                    containerDados.Fields("ID").AsString = containerDataHistorico.Fields("ID").AsString
                    If containerDataHistorico.Count <> 0 Then
                        containerDados.Fields("dataPrevisaoRetorno").AsString = containerDataHistorico.Fields("data_prevista_retorno").AsString
                    Else
                        containerDados.Fields("dataPrevisaoRetorno").AsString = parParametros.Fields("dataFimAfastamento").AsString
                    End If
                    If containerDataHistorico.Fields("InAfastPreliminar").AsInteger Then
                        containerDados.Fields("DtAfastPreliminar").AsDate = containerDataHistorico.Fields("DtAfastPreliminar").AsDate
                    End If
                End If
                containerDados.MoveNext()
            Loop
        End If
    End Sub
    ''' <summary>
    ''' Scans the whole cache for a record with "linha" equal to parRow. It leaves the cursor at
    ''' EOF, so callers call MoveFirst before their own scans.
    ''' </summary>
    Private Function ExisteLinha(parRow As Short)
        containerDados.MoveFirst()
        ExisteLinha = False
        Do Until containerDados.EOF
            If containerDados.Fields("linha").AsInteger = parRow Then
                ExisteLinha = True
            End If
            containerDados.MoveNext()
        Loop
    End Function

    ''' <summary>
    ''' Shows a message box as a side effect and returns whether the return date is acceptable. The
    ''' zero date is rejected as missing. Otherwise the day difference must be at least 0, so the
    ''' same day passes. Example: a start of 10/03 and a return of 09/03 give -1, which shows the
    ''' message and returns False.
    ''' </summary>
    Private Function isCampoValido(dataInicio As Date, dataPrevista As Date) As Boolean
        If dataPrevista = "00:00:00" Then
            supSMsgBox("O Campo Data Prevista Retorno é obrigatório.", 48)
            isCampoValido = False
        ElseIf CInt(DateDiff6("d", dataInicio, dataPrevista, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) >= 0 Then
            isCampoValido = True
        Else
            supSMsgBox($"A Data Prevista de Retorno ({dataPrevista:dd/MM/yyyy}) deve ser maior que a Data de Início ({dataInicio:dd/MM/yyyy}).", 48)
            isCampoValido = False
        End If
    End Function

    ''' <summary>
    ''' Opens the modal calendar for the return-date column or column 26. It starts from the stored
    ''' date, or from glbDtRef when none is stored, and is placed next to the clicked cell using
    ''' fixed offsets.
    ''' </summary>
    Public Sub gridClassificados_ButtonClick() Handles gridClassificados.ButtonClick
        If gridClassificados.ColumnIndex = Coluna Then
            containerDados.MoveFirst()
            Do Until containerDados.EOF
                If containerDados.Fields("linha").AsInteger = gridClassificados.RowIndex Then


                    If containerDados.Fields("dataPrevisaoRetorno").AsString = "" Then
                        glbdtCalendario = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
                    Else
                        glbdtCalendario = Format6(containerDados.Fields("dataPrevisaoRetorno").AsString, "dd/mm/yyyy", 0, 0)
                    End If

                    glbTopCalendario = mdiPrincipal.sbbButtonBar.Height + FORM_ME.Top + gridClassificados.CellRectTop + 1450
                    glbLeftCalendario = FORM_ME.Left + gridClassificados.CellRectLeft - 120

                    frmCalendario.Show(1)
                    ' The calendar's selection is stored even when it is empty. The cell, the
                    ' refresh and the move to the next control happen only when a date was chosen.
                    containerDados.Fields("dataPrevisaoRetorno").AsString = glbdtCalendario
                    If glbdtCalendario <> "" Then
                        gridClassificados.Text = glbdtCalendario
                        Dim tmpCol As Short
                        tmpCol = gridClassificados.ColumnIndex
                        gridClassificados.Refresh()
                        ' Puts back the column saved before Refresh, so the TAB sent next moves on
                        ' from the edited column.
                        gridClassificados.ColumnIndex = tmpCol
                        'Seta a tecla TAB para ir ao proximo controla da tela
                        SendKeys("{TAB}")
                        glbItemSelect = Null6
                    End If
                End If
                containerDados.MoveNext()
            Loop
        End If
        ' Works the same way for DtAfastPreliminar, the preliminary-leave date in column 26.
        If gridClassificados.ColumnIndex = 26 Then
            containerDados.MoveFirst()
            Do Until containerDados.EOF
                If containerDados.Fields("linha").AsInteger = gridClassificados.RowIndex Then

                    If containerDados.Fields("DtAfastPreliminar").AsString = "" Then
                        glbdtCalendario = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
                    Else
                        glbdtCalendario = Format6(containerDados.Fields("DtAfastPreliminar").AsString, "dd/mm/yyyy", 0, 0)
                    End If

                    glbTopCalendario = mdiPrincipal.sbbButtonBar.Height + FORM_ME.Top + gridClassificados.CellRectTop + 1450
                    glbLeftCalendario = FORM_ME.Left + gridClassificados.CellRectLeft - 120

                    frmCalendario.Show(1)
                    containerDados.Fields("DtAfastPreliminar").AsString = glbdtCalendario
                    If glbdtCalendario <> "" Then
                        gridClassificados.Text = glbdtCalendario
                        Dim tmpCol As Short
                        tmpCol = gridClassificados.ColumnIndex
                        gridClassificados.Refresh()
                        gridClassificados.ColumnIndex = tmpCol
                        'Seta a tecla TAB para ir ao proximo controla da tela
                        SendKeys("{TAB}")
                        glbItemSelect = Null6
                    End If
                End If
                containerDados.MoveNext()
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Always allows rows to be inserted into or deleted from the grid.
    ''' </summary>
    Public Function PodeInserirExcluirLinhaNoGrid(grid As SUControls.SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function


    ''' <summary>
    ''' Always returns True, whatever parParametros holds.
    ''' </summary>
    Public Function CriticaExcluir(parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function
    ''' <summary>
    ''' Returns True without reading parIntervalos.
    ''' </summary>
    Public Function CarregaSituacaoIntervalos(ByVal parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function
    ''' <summary>
    ''' Always returns 0.
    ''' </summary>
    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function
End Class
