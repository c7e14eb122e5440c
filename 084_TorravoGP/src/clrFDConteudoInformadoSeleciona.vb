' Form_Load builds the grid and fills it through Leitura, Limpa reruns Leitura to restore the
' default marks, and Grava reads the same rows back to write the work table. The three share
' glfGrid, which holds one row per list item. The list's field name sits in the hidden CAMPO
' column and is the key that ties the rows of one list together. Grava closes the window only once
' the table has been written.
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports GP.Comum

''' <summary>
''' The informed content of a formatted document (query 1001): before the document prints, the
''' user marks which items of each list the document uses (FDGP_CONTEUDO_INFORMADO, its items
''' first marked as their VALOR_PADRAO says). Grava writes them to the user's work table
''' FDWORK1001&lt;user&gt;, one column per list under its field name (FD_FormataCampoQuery.nmCampo),
''' the marked items one per line, which query 1001 of the document reads (modDOCUMENT.Query_1001).
''' The callers set TipoDoc, NumeroDoc and SequenciaDoc before opening the window.
''' </summary>
Public Class clrFDConteudoInformadoSeleciona
    Inherits SUControlador

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Bound in this order, followed by the fixed query number 1001, to the four placeholders of
    ''' Leitura's WHERE clause.
    ''' </summary>
    Public Property TipoDoc As Short
    Public Property NumeroDoc As Short
    Public Property SequenciaDoc As Short

    Public WithEvents trgGrid As ISUGrid
    Public WithEvents sbbButtonBar As ISUButtonBar

    Private WithEvents glfGrid As clsGridData

    Private Sub InicializaGrade()
        glfGrid = New clsGridData
        glfGrid.Grid = trgGrid

        ' Rows come only from Leitura: the user may change the marks but can neither add nor
        ' delete items.
        glfGrid.PermiteExcluirRegistros = False
        glfGrid.PermiteInserirRegistros = False
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.Editavel = True
        trgGrid.Editable = True

        glfGrid.AdicionaColuna("CONTEUDO", enuGridColumnType.Text, "Conteúdo Informado")
        With glfGrid.ColunaPorNome("CONTEUDO")
            .Editavel = False
            .Tamanho = 30
            .Largura = 30
        End With

        glfGrid.AdicionaColuna("ITEM_DESCRICAO", enuGridColumnType.Text, "Item")
        With glfGrid.ColunaPorNome("ITEM_DESCRICAO")
            .Editavel = False
            .Tamanho = 100
            .Largura = 80
        End With

        ' As in the lists' register: 0 or -1.
        glfGrid.AdicionaColuna("SELECIONADO", enuGridColumnType.Combo, "Selecionado")
        With glfGrid.ColunaPorNome("SELECIONADO")
            .Editavel = True
            .Largura = 10
            .AddItemCombo("0", "Não")
            .AddItemCombo("-1", "Sim")
        End With

        ' Hidden key: Grava groups the rows by it and uses it as the work table's column name.
        glfGrid.AdicionaColuna("CAMPO", enuGridColumnType.Text, "CAMPO")
        glfGrid.ColunaPorNome("CAMPO").Visivel = False
        glfGrid.ColunaPorNome("CAMPO").Editavel = False

        With glfGrid.Dados
            .AddField("CONTEUDO", SULibrary.enuContainerDataType.ctnString)
            .AddField("ITEM_DESCRICAO", SULibrary.enuContainerDataType.ctnString)
            .AddField("SELECIONADO", SULibrary.enuContainerDataType.ctnInteger)
            .AddField("CAMPO", SULibrary.enuContainerDataType.ctnString)
        End With

        glfGrid.MontaGrid()
    End Sub

    ''' <summary>The items of every list the document's query 1001 uses, each marked as its default.</summary>
    Private Sub Leitura()
        Dim rs As DAORecordset = Nothing
        Dim SQL As String

        ' DISTINCT drops repeated rows for one item; ORDER BY keeps each list's items together in
        ' item code order, which is the order Grava joins them in.
        SQL = "SELECT DISTINCT D.nrCampo, C.nmCampo, CI.DESCRICAO AS CONTEUDO, ITEM.CODIGO AS ITEM_CODIGO,"
        SQL = SQL & " ITEM.DESCRICAO AS ITEM_DESCRICAO, ITEM.VALOR_PADRAO"
        SQL = SQL & " FROM FD_FormataDocumentoCampoQuery D"
        SQL = SQL & " INNER JOIN FD_FormataCampoQuery C ON (C.nrQuery = D.nrQuery AND C.nrCampo = D.nrCampo)"
        SQL = SQL & " INNER JOIN FDGP_CONTEUDO_INFORMADO CI ON (CI.CODIGO = D.nrCampo)"
        SQL = SQL & " INNER JOIN FDGP_CONTEUDO_INFORMADO_ITEM ITEM ON (ITEM.CODIGO_CONTEUDO_INFORMADO = CI.CODIGO)"
        SQL = SQL & " WHERE D.cdTipoDocumento = ? AND D.nrDocumento = ? AND D.nrSequencia = ? AND D.nrQuery = ?"
        SQL = SQL & " ORDER BY D.nrCampo, ITEM.CODIGO"

        glfGrid.Dados.DeleteAll()
        ' On a failed query the grid is left empty, and Grava then only drops the work table.
        If supConsultaSQLParametros(SQL, glbDataBaseODBC, rs, TipoDoc, NumeroDoc, SequenciaDoc, 1001) Then
            Do While Not rs.EOF
                glfGrid.Dados.Insert()
                glfGrid.Dados.FieldByName("CONTEUDO").Value = rs("CONTEUDO").Value
                glfGrid.Dados.FieldByName("ITEM_DESCRICAO").Value = rs("ITEM_DESCRICAO").Value
                ' A default of 1 gives -1 (Sim); 0, blank or null (made "" by the & "") gives Val
                ' 0, so 0 (Não).
                glfGrid.Dados.FieldByName("SELECIONADO").Value = If(Val(rs("VALOR_PADRAO").Value & "") <> 0, -1, 0)
                glfGrid.Dados.FieldByName("CAMPO").Value = Trim(rs("nmCampo").Value & "")
                rs.MoveNext()
            Loop
            rs.Close()
        End If
        glfGrid.Dados.MoveFirst()
        glfGrid.Atualiza()
    End Sub

    ''' <summary>
    ''' InicializaGrade goes first because Leitura inserts into the fields it declares.
    ''' </summary>
    Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)

            InicializaGrade()
            Leitura()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Sub sbbButtonBar_Grava()
        ' One table per user: for example, user code 25 gives FDWORK100125.
        Dim locTabela As String = "FDWORK1001" & CStr(glbCdUsuario)
        Dim locCampos As New List(Of String)
        Dim locValores As New Dictionary(Of String, String)
        Dim locCampo As String

        Try
            glfGrid.Dados.MoveFirst()
            ' locCampos keeps the order in which each name first appears, and that becomes the
            ' table's column order.
            Do While Not glfGrid.Dados.EOF
                locCampo = glfGrid.Dados.FieldByName("CAMPO").AsString
                If locCampo <> "" Then
                    ' A list with no item marked still gets a column, holding an empty string.
                    If Not locValores.ContainsKey(locCampo) Then
                        locCampos.Add(locCampo)
                        locValores(locCampo) = ""
                    End If
                    If glfGrid.Dados.FieldByName("SELECIONADO").AsInteger <> 0 Then
                        ' Marking items "A" and "C" of one list gives "A", a line break, then "C".
                        locValores(locCampo) = locValores(locCampo) & If(locValores(locCampo) = "", "", vbCrLf) & glfGrid.Dados.FieldByName("ITEM_DESCRICAO").AsString
                    End If
                End If
                glfGrid.Dados.MoveNext()
            Loop

            ' The content of an earlier document goes first; with no list there is nothing to write.
            supExecutaSQL("DROP TABLE " & locTabela, 128, glbDataBaseODBC)
            If locCampos.Count > 0 Then
                ' For example, fields X and Y give CREATE TABLE FDWORK100125 (X VARCHAR(2000), Y
                ' VARCHAR(2000)); if this or the insert fails, the window stays open.
                If Not supExecutaSQL("CREATE TABLE " & locTabela & " (" & String.Join(", ", locCampos.Select(Function(c) c & " VARCHAR(2000)")) & ")", 0, glbDataBaseODBC) Then Exit Sub
                ' One row, its placeholders bound in locCampos order, so each list's text lands in
                ' its own column.
                If Not supExecutaSQLParametros("INSERT INTO " & locTabela & " (" & String.Join(", ", locCampos) & ") VALUES (" & String.Join(", ", locCampos.Select(Function(c) "?")) & ")",
                                               glbDataBaseODBC, locCampos.Select(Function(c) CObj(locValores(c))).ToArray()) Then Exit Sub
            End If

            VB6Methods.Unload6(Form)
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>Every item back to its default mark.</summary>
    Sub sbbButtonBar_Limpa()
        ' Reloads from the database, discarding every mark changed since.
        Try
            Leitura()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

End Class
