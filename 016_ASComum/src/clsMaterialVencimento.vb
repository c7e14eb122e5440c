' Maps one MATERIALVENCIMENTO row (a material lot in a warehouse, with validity date,
' manufacturing date and quantity balance) onto typed properties, and writes changes back with
' SQL. Inicializa must run first: it loads the row matching warehouse, material and lot, or
' appends a new row holding those keys when none exists. Grava then either updates only the
' quantity of a loaded row or inserts a full new row. When inserting, it fills a missing
' manufacturing date from another row of the same material and lot. ExcluiMaterial and the
' Atualiza methods act on their arguments alone. Every method re-raises errors with its own name
' as the source.
Imports SULibrary

Public Class clsMaterialVencimento
    ''' <summary>
    ''' Holds the record loaded by Inicializa; every property below reads and writes a field of its
    ''' current row, so they rely on the fields that Inicializa loads.
    ''' </summary>
    Private glfDados As New SULibrary.clsContainer

    Public Property cdAlmoxarifado As Integer
        Get
            Return glfDados.FieldByName("cdAlmoxarifado").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("cdAlmoxarifado").AsInteger = value
        End Set
    End Property

    Public Property cdMaterial As Integer
        Get
            Return glfDados.FieldByName("cdMaterial").AsInteger
        End Get
        Set(value As Integer)
            glfDados.FieldByName("cdMaterial").AsInteger = value
        End Set
    End Property

    Public Property nrLote As String
        Get
            Return glfDados.FieldByName("nrLote").AsString
        End Get
        Set(value As String)
            glfDados.FieldByName("nrLote").AsString = value
        End Set
    End Property

    Public Property dtValidade As Date
        Get
            Return glfDados.FieldByName("dtValidade").AsDate
        End Get
        Set(value As Date)
            glfDados.FieldByName("dtValidade").AsDate = value
        End Set
    End Property

    Public Property sldQuantidade As Decimal
        Get
            ' The quantity goes through the container's currency accessor and is exposed as
            ' Decimal.
            Return glfDados.FieldByName("sldQuantidade").AsCurrency
        End Get
        Set(value As Decimal)
            glfDados.FieldByName("sldQuantidade").AsCurrency = value
        End Set
    End Property

    ''' <summary>
    ''' Set only privately, so ID comes from the loaded row; Grava and Exclui treat ID &gt; 0 as a
    ''' row that already exists in the table.
    ''' </summary>
    Public Property ID As Integer
        Get
            Return glfDados.FieldByName("ID").AsInteger
        End Get
        Private Set(value As Integer)
            glfDados.FieldByName("ID").AsInteger = value
        End Set
    End Property

    Public Property DATA_FABRICACAO As Date?
        Get
            ' Rows without a manufacturing date hold a non-date value here; IsDate keeps the
            ' getter from converting it and returns Nothing instead.
            If IsDate(glfDados.FieldByName("DATA_FABRICACAO").Value) Then
                Return glfDados.FieldByName("DATA_FABRICACAO").AsDate
            Else
                Return Nothing
            End If
        End Get
        Set(value As Date?)
            ' The nullable is stored as-is, so assigning Nothing clears the field rather than
            ' writing a default date.
            glfDados.FieldByName("DATA_FABRICACAO").Value = value
        End Set
    End Property

    Public Function Inicializa(parAlmoxarifado As Integer, parMaterial As Integer, parLote As String) As Boolean
        Dim xSQL As String = String.Empty

        Try
            xSQL += " SELECT * FROM MATERIALVENCIMENTO "
            ' The integer keys are concatenated directly, while the lot goes through
            ' fugAjustaCampoSQL as a string value.
            xSQL += String.Format(" WHERE CDALMOXARIFADO = {0} ", parAlmoxarifado)
            xSQL += String.Format(" AND CDMATERIAL = {0} ", parMaterial)
            xSQL += String.Format(" AND NRLOTE = {0} ", fugAjustaCampoSQL(parLote, enuContainerDataType.dtString))

            If Not glfDados.LoadFromSQL(xSQL) Then Return False

            ' When the query returns no rows, the container can end up without field definitions;
            ' loading the column layout from the same query gives Insert and FieldByName below the
            ' fields they need.
            If glfDados.FieldCount <= 0 Then glfDados.LoadFieldsFromSQL(xSQL)

            ' No matching row: a blank row is appended carrying the three keys, for example
            ' warehouse 3, material 120, lot "A1", with the other fields empty, so Grava later
            ' inserts instead of updating.
            If glfDados.EOF Then
                glfDados.Insert()
                glfDados.FieldByName("CDALMOXARIFADO").AsInteger = parAlmoxarifado
                glfDados.FieldByName("CDMATERIAL").AsInteger = parMaterial
                glfDados.FieldByName("NRLOTE").AsString = parLote
            End If

            Return True
        Catch ex As Exception
            ' Err.Raise rethrows the current error with "Inicializa" as its source, so callers see
            ' an exception rather than a False result.
            Err.Raise(Err.Number, "Inicializa", Err.Description, Err.HelpFile, Err.HelpContext)
            Return False
        End Try
    End Function

    Public Function Grava() As Boolean
        Dim xSQL As String = String.Empty

        Try
            ' A row that came from the table gets only SLDQUANTIDADE rewritten. Changes to lot,
            ' validity or manufacturing date on a loaded row are not saved here; they go through
            ' the Atualiza methods.
            If Me.ID > 0 Then
                xSQL = String.Empty
                xSQL += " UPDATE MATERIALVENCIMENTO SET "
                ' The quantity is first formatted with the material quantity mask
                ' (VisualizacaoSemPonto variant), then passed to fugAjustaCampoSQL as a decimal.
                xSQL += String.Format("    SLDQUANTIDADE = {0} ", fugAjustaCampoSQL(Me.sldQuantidade.ToString(glbMascaraQtdeMaterial(enuTipoMascara.VisualizacaoSemPonto)), enuContainerDataType.dtDecimal))
                xSQL += String.Format(" WHERE ID = {0} ", Me.ID)
            Else
                xSQL = String.Empty
                xSQL += " INSERT INTO MATERIALVENCIMENTO ( "
                xSQL += "     CDALMOXARIFADO, "
                xSQL += "     CDMATERIAL, "
                xSQL += "     NRLOTE, "
                xSQL += "     DTVALIDADE, "
                xSQL += "     SLDQUANTIDADE, "
                xSQL += "     DATA_FABRICACAO "
                xSQL += " ) VALUES ( "
                xSQL += String.Format("    {0}, ", cdAlmoxarifado)
                xSQL += String.Format("    {0}, ", cdMaterial)
                xSQL += String.Format("    {0}, ", fugAjustaCampoSQL(nrLote, enuContainerDataType.dtString))
                xSQL += String.Format("    {0}, ", fugAjustaCampoSQL(dtValidade.ToString, enuContainerDataType.dtDate))
                xSQL += String.Format("    {0}, ", fugAjustaCampoSQL(sldQuantidade.ToString(glbMascaraQtdeMaterial(enuTipoMascara.VisualizacaoSemPonto)), enuContainerDataType.dtDecimal))
                ' If DATA_FABRICACAO is empty, RetornaDataFabricacao borrows the date from an
                ' existing row of the same material and lot, so a new warehouse row of that lot
                ' keeps the lot's manufacturing date.
                xSQL += String.Format("    {0} ", fugAjustaCampoSQL(Me.RetornaDataFabricacao(Me.DATA_FABRICACAO).ToString, enuContainerDataType.dtDate, True))
                xSQL += " ) "
            End If

            ' A failed execution returns False; the container is not reloaded afterwards.
            If Not supExecutaSQL(xSQL) Then Return False

            Return True
        Catch ex As Exception
            Err.Raise(Err.Number, "Grava", Err.Description, Err.HelpFile, Err.HelpContext)
            Return False
        End Try
    End Function

    Public Function Exclui() As Boolean
        Dim xSQL As String = String.Empty

        Try
            xSQL = String.Empty
            xSQL += " DELETE FROM MATERIALVENCIMENTO "
            xSQL += String.Format(" WHERE ID = {0} ", Me.ID)

            ' A row never saved (ID not positive) has nothing to delete, so the method returns
            ' True without running the DELETE.
            If Me.ID > 0 Then
                If Not supExecutaSQL(xSQL) Then Return False
            End If

            Return True
        Catch ex As Exception
            Err.Raise(Err.Number, "Exclui", Err.Description, Err.HelpFile, Err.HelpContext)
            Return False
        End Try
    End Function

    Public Function ExcluiMaterial(parMaterial As Integer) As Boolean
        Dim xSQL As String = String.Empty

        Try
            xSQL = String.Empty
            xSQL += " DELETE FROM MATERIALVENCIMENTO "
            ' Removes every lot of the material in every warehouse; a non-positive code skips
            ' execution and still returns True.
            xSQL += String.Format(" WHERE CDMATERIAL = {0} ", fugAjustaCampoSQL(parMaterial.ToString, enuContainerDataType.dtLong, True))

            If parMaterial > 0 Then
                If Not supExecutaSQL(xSQL) Then Return False
            End If

            Return True
        Catch ex As Exception
            Err.Raise(Err.Number, "ExcluiMaterial", Err.Description, Err.HelpFile, Err.HelpContext)
            Return False
        End Try
    End Function

    Public Function AtualizaDataValidade(parLote As String, parMaterial As Integer, parDataValidade As Date) As Boolean
        Dim xSQL As String = String.Empty

        Try
            ' A blank lot or non-positive material shows a critical message and returns False
            ' before any SQL is built.
            If String.IsNullOrWhiteSpace(parLote) Or parMaterial <= 0 Or Not IsDate(parDataValidade) Then
                supSMsgBox(String.Format("Não foi informado um valor válido para:{0}Lote: {1} {2}Material: {3} {4}Data de Validade: {5}", vbCrLf, parLote, vbCrLf, parMaterial.ToString(), vbCrLf, parDataValidade.ToString("dd/MM/yyyy")), vbCritical)
                Return False
            End If

            xSQL = String.Empty
            ' There is no CDALMOXARIFADO condition, so the date changes in every warehouse. For
            ' example, material 120 lot "A1" held in warehouses 1 and 3 gets the new validity date
            ' in both rows.
            xSQL += String.Format("UPDATE MATERIALVENCIMENTO SET DTVALIDADE = {0} ", fugAjustaCampoSQL(parDataValidade.ToString, enuContainerDataType.dtDate))
            xSQL += String.Format("WHERE CDMATERIAL = {0} ", fugAjustaCampoSQL(parMaterial.ToString, enuContainerDataType.dtLong))
            xSQL += String.Format("    AND NRLOTE = {0} ", fugAjustaCampoSQL(parLote, enuContainerDataType.dtString))

            If Not supExecutaSQL(xSQL) Then Return False

            Return True
        Catch ex As Exception
            Err.Raise(Err.Number, "AtualizaDataValidade", Err.Description, Err.HelpFile, Err.HelpContext)
            Return False
        End Try
    End Function

    Public Function AtualizaDataFabricacao(parLote As String, parMaterial As Integer, parDataFabricacao As Date) As Boolean
        Dim xSQL As String = String.Empty

        Try
            If String.IsNullOrWhiteSpace(parLote) Or parMaterial <= 0 Or Not IsDate(parDataFabricacao) Then
                supSMsgBox(String.Format("Não foi informado um valor válido para:{0}Lote: {1} {2}Material: {3} {4}Data de Fabricação: {5}", vbCrLf, parLote, vbCrLf, parMaterial.ToString(), vbCrLf, parDataFabricacao.ToString("dd/MM/yyyy")), vbCritical)
                Return False
            End If

            xSQL = String.Empty
            ' Like the validity update, this sets the manufacturing date for the material and lot
            ' across all warehouses.
            xSQL += String.Format("UPDATE MATERIALVENCIMENTO SET DATA_FABRICACAO = {0} ", fugAjustaCampoSQL(parDataFabricacao.ToString, enuContainerDataType.dtDate))
            xSQL += String.Format("WHERE CDMATERIAL = {0} ", fugAjustaCampoSQL(parMaterial.ToString, enuContainerDataType.dtLong))
            xSQL += String.Format("    AND NRLOTE = {0} ", fugAjustaCampoSQL(parLote, enuContainerDataType.dtString))

            If Not supExecutaSQL(xSQL) Then Return False

            Return True
        Catch ex As Exception
            Err.Raise(Err.Number, "AtualizaDataFabricacao", Err.Description, Err.HelpFile, Err.HelpContext)
            Return False
        End Try
    End Function

    Public Function AtualizaLote(parLote As String, parMaterial As Integer, parNovoLote As String) As Boolean
        Dim xSQL As String = String.Empty

        Try
            ' Renaming needs both the current and the new lot to be non-blank.
            If String.IsNullOrWhiteSpace(parLote) Or parMaterial <= 0 Or String.IsNullOrWhiteSpace(parNovoLote) Then
                supSMsgBox(String.Format("Não foi informado um valor válido para:{0}Lote: {1} {2}Material: {3} {4}Novo Lote: {5}", vbCrLf, parLote, vbCrLf, parMaterial.ToString(), vbCrLf, parNovoLote), vbCritical)
                Return False
            End If

            xSQL = String.Empty
            ' The rename applies in every warehouse and does not check whether parNovoLote already
            ' exists for the material, so the renamed rows can end up sharing a lot number with
            ' existing ones.
            xSQL += String.Format("UPDATE MATERIALVENCIMENTO SET NRLOTE = {0} ", fugAjustaCampoSQL(parNovoLote, enuContainerDataType.dtString))
            xSQL += String.Format("WHERE CDMATERIAL = {0} ", fugAjustaCampoSQL(parMaterial.ToString, enuContainerDataType.dtLong))
            xSQL += String.Format("    AND NRLOTE = {0} ", fugAjustaCampoSQL(parLote, enuContainerDataType.dtString))

            If Not supExecutaSQL(xSQL) Then Return False

            Return True
        Catch ex As Exception
            Err.Raise(Err.Number, "AtualizaLote", Err.Description, Err.HelpFile, Err.HelpContext)
            Return False
        End Try
    End Function

    Private Function RetornaDataFabricacao(parData As Date?) As Date?
        Dim xSQL As String = String.Empty
        Dim rs As New SULibrary.clsContainer

        Try
            ' A date already present is returned unchanged, without querying.
            If IsDate(parData) Then
                Return parData
            Else
                ' TOP 1 has no ORDER BY, so when rows of the lot hold different dates, the query
                ' does not fix which one is picked.
                xSQL += "SELECT TOP 1 DATA_FABRICACAO FROM MATERIALVENCIMENTO "
                xSQL += String.Format("WHERE CDMATERIAL = {0} ", fugAjustaCampoSQL(Me.cdMaterial.ToString, enuContainerDataType.dtLong))
                xSQL += String.Format("    AND NRLOTE = {0} ", fugAjustaCampoSQL(Me.nrLote, enuContainerDataType.dtString))
                xSQL += "    AND DATA_FABRICACAO IS NOT NULL "

                ' A failed load yields Nothing, so the insert proceeds without a manufacturing
                ' date instead of failing.
                If Not rs.LoadFromSQL(xSQL) Then Return Nothing

                ' Count > 0 means a dated row of this material and lot exists; its date is
                ' returned.
                If rs.Count > 0 Then Return rs.FieldByName("DATA_FABRICACAO").AsDate

                Return Nothing
            End If

        Catch ex As Exception
            Err.Raise(Err.Number, "RetornaDataFabricacao", Err.Description, Err.HelpFile, Err.HelpContext)
            Return Nothing
        End Try
    End Function
End Class
