' Maintains a "conteúdo informado" record: a numeric code and a description, plus a list of item
' descriptions with at most one flagged as the default. Leaving the code box runs Leitura, which
' loads the header and its items into an editable grid wrapped by glfGrid, then turns the save and
' delete buttons on. Saving writes the header, mirrors it as field nrCampo = code of query 1001 in
' FD_FormataCampoQuery, and replaces every item row inside one transaction. Deleting refuses codes
' referenced in FD_FORMATADOCUMENTOCAMPOQUERY and removes the same three sets of rows. Form_Load
' must build the grid first, because every other method works through glfGrid.Dados.
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports GP.Comum
Imports System.Globalization

Public Class clrFDConteudoInformado
    Inherits SUControlador

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Holds the rows shown in trgGrid; its Dados record set is filled by Leitura and walked by
    ''' Grava and the cell validator. It stays Nothing until InicializaGrade runs.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData

    ''' <summary>
    ''' Builds the three grid columns. Their names match the column aliases in Leitura's SELECT, so
    ''' LoadFromSQL fills them by name. MontaGrid must come after every AdicionaColuna.
    ''' </summary>
    Private Sub InicializaGrade()
        glfGrid = New clsGridData
        glfGrid.Grid = trgGrid

        glfGrid.PermiteExcluirRegistros = True
        glfGrid.PermiteInserirRegistros = True
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.Editavel = True

        'corrige erro na troca de coluna quando Grid está em modo edição:
        If supAmbienteDesktop() Then CObj(trgGrid).ExitMode = SUGridSelectionExitMode.SUGridExitModeFinish

        trgGrid.Editable = True

        glfGrid.AdicionaColuna("ITEM_DESCRICAO", enuGridColumnType.SolidLeft, "Itens do Conteúdo Informado")
        With glfGrid.ColunaPorNome("ITEM_DESCRICAO")
            .Editavel = True
            .Visivel = True
            .Obrigatorio = False
            .Tamanho = 100
            .Largura = 100
            .AlinhamentoConteudo = SUGridAlignment.SUGridAlignLeft
            .AlinhamentoTitulo = SUGridAlignment.SUGridAlignLeft
        End With

        ' The combo values "0" and "-1" are the same integers stored in VALOR_PADRAO, so a loaded
        ' row shows Não or Sim directly and Grava writes AsInteger back unchanged.
        glfGrid.AdicionaColuna("ITEM_VALOR_PADRAO", enuGridColumnType.ComboBoxList, "Selecionado")
        With glfGrid.ColunaPorNome("ITEM_VALOR_PADRAO")
            .Editavel = True
            .Visivel = True
            .Obrigatorio = False
            .Tamanho = 100
            .Largura = 10
            .AlinhamentoConteudo = SUGridAlignment.SUGridAlignLeft
            .AlinhamentoTitulo = SUGridAlignment.SUGridAlignLeft
            .AddItemCombo("0", "Não")
            .AddItemCombo("-1", "Sim")
        End With

        ' Hidden and read-only: item codes are never edited, because Grava renumbers the items on
        ' every save.
        glfGrid.AdicionaColuna("ITEM_CODIGO", enuGridColumnType.FillNumberBottom, "ITEM_CODIGO")
        With glfGrid.ColunaPorNome("ITEM_CODIGO")
            .Editavel = False
            .Obrigatorio = False
            .ExibirBotaoConsulta = False
            .Tamanho = 4
            .Largura = 8
            .Visivel = False
            .SaiZerado = True
            .SaiVazio = True
        End With

        glfGrid.MontaGrid()
    End Sub

    ''' <summary>
    ''' Resets the screen to "no code chosen". Save and delete stay disabled until mskCodigo_Leave
    ''' reads a code again, and the code box is re-enabled and focused.
    ''' </summary>
    Private Sub Limpa_Form()
        Try
            mskCodigo.Clear
            mskDescricao.Clear
            trgGrid.Clear
            glfGrid.Dados.DeleteAll()

            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False

            mskCodigo.Enabled = True
            supVoltaCampo (mskCodigo)
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Parses the trimmed code box text as an invariant-culture Long and returns its canonical
    ''' form, e.g. " 007 " gives "7". It returns False for blank, non-numeric or out-of-range text
    ''' and leaves parCodigo untouched. Every SQL statement built below concatenates this value
    ''' rather than the raw text.
    ''' </summary>
    Private Function CodigoNumerico(ByRef parCodigo As String) As Boolean
        Dim valor As Long
        If Not Long.TryParse(Trim(mskCodigo.Text), NumberStyles.Integer, CultureInfo.InvariantCulture, valor) Then Return False
        parCodigo = valor.ToString(CultureInfo.InvariantCulture)
        Return True
    End Function

    ''' <summary>
    ''' Loads one header and its items. Because of the INNER JOIN, a code whose header has no item
    ''' rows returns nothing and is shown like a new, empty code.
    ''' </summary>
    Private Sub Leitura()
        Dim SQL As String
        Dim rs As DAORecordset
        Dim codigo As String = ""

        SQL = "SELECT CI.DESCRICAO as CONTEUDO_DESCRICAO, ITEM.CODIGO as ITEM_CODIGO, ITEM.DESCRICAO as ITEM_DESCRICAO, ITEM.VALOR_PADRAO as ITEM_VALOR_PADRAO"
        ' The code box is locked before parsing, so an invalid code also leaves it disabled until
        ' Limpa_Form.
        mskCodigo.Enabled = False

        If Not CodigoNumerico(codigo) Then Exit Sub

        SQL = SQL & " FROM FDGP_CONTEUDO_INFORMADO CI "
        SQL = SQL & " INNER JOIN FDGP_CONTEUDO_INFORMADO_ITEM ITEM ON (ITEM.CODIGO_CONTEUDO_INFORMADO = CI.CODIGO)"
        SQL = SQL & " WHERE CI.CODIGO= " & codigo
        SQL = SQL & " Order By CI.CODIGO, ITEM.CODIGO"

        If Not supConsultaSQL(SQL, 0, glbDataBaseODBC, rs) Then
            Exit Sub
        End If

        If rs.EOF = True Then
            mskDescricao.Clear
            glfGrid.Atualiza()
            Exit Sub
        End If

        ' Each joined row repeats the header description, so the first row is enough. The grid
        ' then runs the same SQL again to load all item rows.
        mskDescricao.Text = rs("CONTEUDO_DESCRICAO").Value


        If glfGrid.Dados.LoadFromSQL(SQL, glbDataBaseODBC, 0, False) Then
            glfGrid.Atualiza()
        End If
    End Sub

    Sub Form_Load()
        Try
            ajustaPropriedadesPadrao(Form)

            InicializaGrade()
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' After a cell is validated, a blank description is stored as "". Choosing "Sim" (-1) on one
    ''' row sets every other row to 0, so at most one item is the default.
    ''' </summary>
    Sub glfGrid_DepoisValidateCell(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGrid.DepoisValidateCell
        Try
            Select Case ColumnName
                Case "ITEM_DESCRICAO"
                    If Trim(Value) = "" Then
                        glfGrid.Dados.FieldByName("ITEM_DESCRICAO").AsString = ""
                    End If

                Case "ITEM_VALOR_PADRAO"
                    If Value = "-1" Then
                        glfGrid.Dados.MoveFirst()
                        Do While Not glfGrid.Dados.EOF
                            If Not glfGrid.Dados.Index = Row Then
                                glfGrid.Dados.FieldByName("ITEM_VALOR_PADRAO").AsInteger = 0
                            End If
                            glfGrid.Dados.MoveNext()
                        Loop
                        ' The loop moves the record pointer to the end, so it is put back on the
                        ' edited row before the grid is refreshed.
                        glfGrid.Dados.Index = Row
                        glfGrid.Atualiza()
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the global lookup parameters that supConsultaTabela reads. The lookup returns the
    ''' CODIGO column, and a chosen value arrives in glbItemSelect.
    ''' </summary>
    Sub mskCodigo_ButtonClick()
        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDataBaseODBC.Connect
            glbTituloConsulta = "Conteúdo Informado"
            glbNomeTabela = "FDGP_CONTEUDO_INFORMADO"
            glbCampo = "[CODIGO] [DESCRICAO]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CODIGO"
            glbSQL = "SELECT CODIGO, DESCRICAO FROM FDGP_CONTEUDO_INFORMADO ORDER BY CODIGO"

            supConsultaTabela("", Nothing)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            If glbItemSelect <> "" Then
                mskCodigo.Text = glbItemSelect

                supTGItemSelect(trgGrid)
                SendKeys("{TAB}", False)

                ' Reset so the next lookup starts with no selection; otherwise a stale code would
                ' look like a new pick.
                glbItemSelect = VB6VariantMethods.Null6
            Else
                supVoltaCampo(mskCodigo)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the record once the code is valid and filled. Delete is offered only when items were
    ''' loaded, that is, when the code already exists.
    ''' </summary>
    Sub mskCodigo_Leave()
        Try
            If Not supValidaCampo(mskCodigo) Then Exit Sub
            If Not supCampoPreenchido(mskCodigo) Then Exit Sub

            mskCodigo.Enabled = False

            Leitura()

            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)

            If glfGrid.Dados.Count > 0 Then
                sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            Else
                sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            End If
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    Sub mskDescricao_Leave()
        Try
            If Not supValidaCampo(mskDescricao) Then Exit Sub
            If Not supCampoPreenchido(mskDescricao) Then Exit Sub
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Deletion is blocked while query 1001 in FD_FORMATADOCUMENTOCAMPOQUERY still has a field with
    ''' this code. Otherwise, after authorization and confirmation, it deletes the header, its items
    ''' and the FD_FORMATACAMPOQUERY entry.
    ''' </summary>
    Sub sbbButtonBar_Exclui()
        Dim rs As DAORecordset
        Dim codigo As String = ""

        Try
            If Not CodigoNumerico(codigo) Then Exit Sub

            If Not supConsultaSQL("Select nrQuery From FD_FORMATADOCUMENTOCAMPOQUERY " & _
                                " WHERE nrQuery = 1001" & _
                                " AND nrCampo = " & codigo, 0, glbDataBaseODBC, rs) Then Exit Sub

            If Not rs.EOF Then
                supSMsgBox("Este Conteúdo está sendo utilizado no Formatador De Documentos", vbExclamation)
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If supFMsgBox("Confirma a exclusão?", vbQuestion + vbYesNo, 0) = vbYes Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' The three deletes share one transaction. The first failure rolls back all of
                ' them, so a header is never removed while its items or its query field remain.
                supBeginTrans()

                If Not supExecutaSQL("DELETE FROM FDGP_CONTEUDO_INFORMADO WHERE CODIGO = " & codigo, 0, glbDataBaseODBC) Then
                    supRollback()
                ElseIf Not supExecutaSQL("DELETE FROM FDGP_CONTEUDO_INFORMADO_ITEM WHERE CODIGO_CONTEUDO_INFORMADO = " & codigo, 0, glbDataBaseODBC) Then
                    supRollback()
                ElseIf Not supExecutaSQL("DELETE From FD_FORMATACAMPOQUERY" & _
                                    " Where nrQuery = 1001" & _
                                    " And nrCampo = " & codigo, 0, glbDataBaseODBC) Then
                    supRollback()
                Else
                    supCommitTrans()

                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                    sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
                    sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)

                    Limpa_Form()

                    supVoltaCampo(mskCodigo)
                End If
            Else
                ' Answering No keeps the record on screen and returns focus to the description.
                supVoltaCampo(mskDescricao)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Uses On Error GoTo rather than Try, so a failed statement or a runtime error both go to
    ''' TrataErro, which rolls back the transaction begun below.
    ''' </summary>
    Sub sbbButtonBar_Grava()
        Dim rs As DAORecordset
        Dim SQL As String
        On Error GoTo TrataErro

        SQL = ""

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not supCampoPreenchido(mskDescricao) Then Exit Sub

        ' At least one item with a non-blank description is required. Blank rows are allowed but
        ' are skipped when saving.
        Dim valido As Boolean
        valido = False
        glfGrid.Dados.MoveFirst()
        Do While Not glfGrid.Dados.EOF
            If Trim(glfGrid.Dados.FieldByName("ITEM_DESCRICAO").AsString) <> "" Then
                valido = True
                Exit Do
            End If

            glfGrid.Dados.MoveNext()
        Loop

        If valido = False Then
            supSMsgBox("Informe os itens do conteúdo informado", vbExclamation)
            Exit Sub
        End If

        Dim codigo As String = ""
        If Not CodigoNumerico(codigo) Then Exit Sub

        SQL = "SELECT CODIGO, DESCRICAO FROM FDGP_CONTEUDO_INFORMADO Where CODIGO = " & codigo
        If Not supConsultaSQL(SQL, 0, glbDataBaseODBC, rs) Then Exit Sub

        supBeginTrans()

        ' Upsert of the header: insert when no row has this code, otherwise update only the
        ' description.
        If rs.EOF() = True Then
            SQL = "INSERT INTO FDGP_CONTEUDO_INFORMADO ("
            SQL = SQL & " CODIGO,"
            SQL = SQL & " DESCRICAO"
            SQL = SQL & " ) VALUES ("
            SQL = SQL & codigo
            SQL = SQL & " ,""" & supDuplicaAspas(mskDescricao.Text) & """"
            SQL = SQL & ")"
        Else
            SQL = "UPDATE FDGP_CONTEUDO_INFORMADO SET "
            SQL = SQL & " DESCRICAO = """ & supDuplicaAspas(mskDescricao.Text) & """"
            SQL = SQL & " WHERE CODIGO = " & codigo
        End If
        If Not supExecutaSQL(SQL, 0, glbDataBaseODBC) Then GoTo TrataErro


        SQL = "Select nrQuery From FD_FormataCampoQuery "
        SQL = SQL & " WHERE nrQuery = 1001"
        SQL = SQL & " AND nrCampo = " & codigo

        If Not supConsultaSQL(SQL, 0, glbDataBaseODBC, rs) Then Exit Sub

        ' Registers the content as a field of query 1001, with nmCampo as "CI" followed by the
        ' code box text (code 7 gives "CI7") and type '10'. If the field already exists, only its
        ' user-visible description is updated.
        If rs.EOF = True Then
            SQL = "INSERT INTO FD_FormataCampoQuery"
            SQL = SQL & " (nrQuery,"
            SQL = SQL & " nrCampo,"
            SQL = SQL & " nmCampo,"
            SQL = SQL & " dsCampoUsuario,"
            SQL = SQL & " tpCampo"
            SQL = SQL & " ) VALUES ("
            SQL = SQL & " '1001',"
            SQL = SQL & codigo & ","
            SQL = SQL & """" & supDuplicaAspas("CI" & mskCodigo.Text) & ""","
            SQL = SQL & """" & supDuplicaAspas(mskDescricao.Text) & ""","
            SQL = SQL & "'10')"
        Else
            SQL = "UPDATE FD_FormataCampoQuery SET"
            SQL = SQL & " dsCampoUsuario = """ & supDuplicaAspas(mskDescricao.Text) & """"
            SQL = SQL & " WHERE nrQuery = 1001"
            SQL = SQL & " AND nrCampo = " & codigo
        End If
        If Not supExecutaSQL(SQL, 0, glbDataBaseODBC) Then GoTo TrataErro

        ' Items are replaced, not merged: all old rows are deleted and the non-blank grid rows are
        ' inserted again.
        SQL = "DELETE FROM FDGP_CONTEUDO_INFORMADO_ITEM WHERE CODIGO_CONTEUDO_INFORMADO = " & codigo
        If Not supExecutaSQL(SQL, 0, glbDataBaseODBC) Then GoTo TrataErro

        glfGrid.Dados.MoveFirst()
        Dim codigoItem As Short
        ' Item codes are renumbered 1..n in grid order, skipping blank rows. Rows "A", "", "B" are
        ' saved as codes 1 and 2. Short limits this to 32767 items.
        codigoItem = 0
        Do While Not glfGrid.Dados.EOF
            If Trim(glfGrid.Dados.FieldByName("ITEM_DESCRICAO").AsString) <> "" Then
                codigoItem += 1
                SQL = "INSERT INTO FDGP_CONTEUDO_INFORMADO_ITEM ("
                SQL = SQL & "CODIGO_CONTEUDO_INFORMADO,"
                SQL = SQL & "CODIGO,"
                SQL = SQL & "DESCRICAO,"
                SQL = SQL & "VALOR_PADRAO"
                SQL = SQL & ") VALUES ("
                SQL = SQL & codigo
                SQL = SQL & "," & codigoItem
                SQL = SQL & ",""" & supDuplicaAspas(glfGrid.Dados.FieldByName("ITEM_DESCRICAO").AsString)
                SQL = SQL & """," & glfGrid.Dados.FieldByName("ITEM_VALOR_PADRAO").AsInteger
                SQL = SQL & ")"

                If Not supExecutaSQL(SQL, 0, glbDataBaseODBC) Then GoTo TrataErro
            End If

            glfGrid.Dados.MoveNext()
        Loop


        supCommitTrans()

        Limpa_Form()

        supVoltaCampo(mskCodigo)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Keeps the success path from falling into TrataErro and rolling back the committed work.
        Exit Sub

        TrataErro:
        supRollback()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Result 1 retries the failing statement with Resume, and result 2 clears the whole form.
        ' Any other result just leaves the sub after the rollback.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select
    End Sub

    ''' <summary>
    ''' Clears the screen and returns focus to the code box.
    ''' </summary>
    Sub sbbButtonBar_Limpa()
        Try
            Limpa_Form()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            supVoltaCampo(mskCodigo)
        Catch ex As Exception
            supTrataErro(Err)
        End Try
    End Sub


    ''' <summary>
    ''' These control references are used by every method above; WithEvents lets their events be
    ''' handled in this class.
    ''' </summary>
    Public WithEvents trgGrid As ISUGrid
    Public WithEvents mskCodigo As ISUMask
    Public WithEvents mskDescricao As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar

End Class
