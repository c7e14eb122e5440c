' Keeps the LANVILIX_PARCELA rows for one validity month: the user picks a month/year in
' mskDtInicioValidade, subMontaGrid loads that month's rows into glfArrayParcela, and the virtual
' grid reads and writes that array through Fetch and CellValidate. Row deletions are only queued
' in glfArrayItensExcluidos and sent to the database when Grava runs. Grava runs the queued
' deletes and then one UPDATE or INSERT per row inside a single transaction. Exclui removes the
' whole month instead, but only when no row is linked in LANVILIX_PARCELA_VERBA.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Public Class clrCadastroParcelas
    Inherits SUControlador

#Region " Variáveis "

    ''' <summary>
    ''' One grid row of a component; the grid's four columns map to CD_PARCELA, DS_TITULO,
    ''' DS_PARCELA and CD_CATEGORIA.
    ''' </summary>
    Friend Structure Parcela
        Public CD_PARCELA As Integer
        Public DS_TITULO As String
        Public DS_PARCELA As String
        Public CD_CATEGORIA As Short
        ''' <summary>
        ''' Database key of the row; 0 marks a row that has not been saved yet, which is how Grava
        ''' chooses INSERT over UPDATE.
        ''' </summary>
        Public pkID As Integer

    End Structure


    ''' <summary>
    ''' Element 0 is an unused all-zero slot, so data starts at index 1 and UBound equals the number
    ''' of grid rows; a UBound of 0 means the grid is empty.
    ''' </summary>
    Dim glfArrayParcela() As Parcela

    ''' <summary>
    ''' pkIDs of saved rows deleted in the grid and waiting for Grava; element 0 stays 0 and is
    ''' skipped by the nonzero test in Grava.
    ''' </summary>
    Dim glfArrayItensExcluidos() As Short

#End Region

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#Region "Form"

    Public Sub Form_Load()
        Try


            ' When the check fails on the desktop, the form is shrunk to nothing before Ctrl+F4
            ' closes it, so it never shows.
            If Not funValidaAbrirTela() Then
                If supAmbienteDesktop() Then
                    Form.Width = 0
                    Form.Height = 0
                End If
                SendKeys("^{F4}", False)
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = 0
            ajustaPropriedadesPadrao(Form)

            Dim rs As DAORecordset

            'Alimenta combobox com os tipos de parcela
            subAlimentaComboBox()

            trgParcelas.Editable = False

            ' The mask has no text yet at this point, so subMontaGrid builds an empty, read-only
            ' grid; the month is filled in only afterwards.
            subMontaGrid()

            'pega a data de inicio de validade do ultimo  registro
            If Not supCreateRecordset("SELECT TOP(1) dt_inicio_validade FROM LANVILIX_PARCELA ORDER BY dt_inicio_validade DESC", _
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.actsrTipoSnapShot, SULibrary.modSUSQL.glbPlataforma, rs) Then Exit Sub

            With rs
                Try
                    ' With no saved rows at all, the reference date glbDtRef supplies the starting
                    ' month.
                    If Not .EOF Then
                        Me.mskDtInicioValidade.Text = VB6Methods.Format6(rs("dt_inicio_validade").Value, "mm/yyyy", 0, 0)
                    Else
                        Me.mskDtInicioValidade.Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
                    End If
                Finally
                    rs.Close()
                End Try

            End With

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "Rotinas"

    Private Sub subAlimentaComboBox()
        ' Column 4 (category) becomes a value list whose stored values 1, 2 and 3 are shown as
        ' their labels; Fetch displays only categories in this range.
        trgParcelas.VListColumn = 4
        trgParcelas.VListStyle = 17

        trgParcelas.VListData(1) = "1"
        trgParcelas.VListText(1) = "Provento"

        trgParcelas.VListData(2) = "2"
        trgParcelas.VListText(2) = "Desconto"

        trgParcelas.VListData(3) = "3"
        trgParcelas.VListText(3) = "Formadora"

    End Sub

    ''' <summary>
    ''' Refuses to open when the current company is listed in LANVILIX_EMPRESA_AGRUPADA. If the query
    ''' cannot be created, the function returns False and the screen closes.
    ''' </summary>
    Private Function funValidaAbrirTela() As Boolean

        Dim rsTeste As DAORecordset

        If Not supCreateRecordset("SELECT * FROM LANVILIX_EMPRESA_AGRUPADA", _
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                TipoRecordset.actsrTipoSnapShot, SULibrary.modSUSQL.glbPlataforma, rsTeste) Then Exit Function

        ' Scans every listed company; a single match is enough to refuse opening.
        While Not rsTeste.EOF
            If rsTeste("CD_EMPRESA").Value = glbCdEmpresa Then
                VB6Methods.MsgBox6("Esta aplicação só pode ser executada na empresa agrupadora.", MsgBoxStyle.Exclamation, Nothing)
                funValidaAbrirTela = False
                Exit Function
            End If
            rsTeste.MoveNext()
        End While

        funValidaAbrirTela = True
    End Function

    ''' <summary>
    ''' Rebuilds glfArrayParcela from the database for the month in the mask and re-syncs the grid
    ''' and the Grava/Exclui buttons; any unsaved edits in the array are dropped.
    ''' </summary>
    Private Sub subMontaGrid()
        Dim rs As DAORecordset

        'dimensiona os arrays
        ReDim glfArrayParcela(0)
        ' Resetting to a single element restores the empty state that the rest of the class tests
        ' with UBound = 0.
        ReDim glfArrayItensExcluidos(0)

        'Preenche array com código e descrição
        trgParcelas.Clear()
        trgParcelas.Editable = True
        trgParcelas.Rows = 0
        trgParcelas.Refresh(0)

        If mskDtInicioValidade.Text <> "" Then


            ' The mask holds only month/year, so "01/" is prepended and the value reformatted as
            ' mm/dd/yyyy to match the first day of the month stored in dt_Inicio_Validade.
            If Not supCreateRecordset("SELECT *" & vbNewLine & _
                                   "FROM LANVILIX_PARCELA" & vbNewLine & _
                                   "WHERE dt_Inicio_Validade = '" & VB6Methods.Format6("01/" & Me.mskDtInicioValidade.FormattedText, "mm/dd/yyyy", 0, 0) & "'" & vbNewLine & _
                                   "ORDER BY CD_PARCELA", _
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                    TipoRecordset.actsrTipoSnapShot, SULibrary.modSUSQL.glbPlataforma, rs) Then Exit Sub
            While Not rs.EOF
                ' Each record grows the array by one, so the first record lands at index 1 and
                ' index 0 stays blank.
                ReDim Preserve glfArrayParcela(VB6ArrayMethods.UBound6(glfArrayParcela, 1) + 1)

                glfArrayParcela(VB6ArrayMethods.UBound6(glfArrayParcela, 1)).pkID = rs("pkID").Value
                glfArrayParcela(VB6ArrayMethods.UBound6(glfArrayParcela, 1)).CD_PARCELA = rs("CD_PARCELA").Value
                glfArrayParcela(VB6ArrayMethods.UBound6(glfArrayParcela, 1)).DS_TITULO = rs("DS_TITULO").Value
                glfArrayParcela(VB6ArrayMethods.UBound6(glfArrayParcela, 1)).DS_PARCELA = rs("ds_Descricao").Value
                glfArrayParcela(VB6ArrayMethods.UBound6(glfArrayParcela, 1)).CD_CATEGORIA = rs("CD_CATEGORIA").Value

                rs.MoveNext()
            End While
        Else
            ' Without a month there is nothing to load or save, so the grid stays read-only.
            trgParcelas.Editable = False

        End If

        'habilita/desabilita botões da ButtonBar
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

        'Habilita e desabilita os botões 
        If VB6ArrayMethods.UBound6(glfArrayParcela, 1) = 0 Then
            sbbButtonBar.Buttons("Exclui").Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = False
        End If

        ' Passing False only syncs the grid row count to the array and does not add a blank row.
        InserirLinha(False)

    End Sub

    ''' <summary>
    ''' Returns True, after warning the user, when any row of LANVILIX_PARCELA_VERBA points to this
    ''' component.
    ''' </summary>
    Private Function funParcelaCmVinculo(ByVal pkID As Integer) As Boolean

        Dim rs As DAORecordset

        If Not supCreateRecordset("SELECT TOP 1" & vbNewLine & _
                                "	tpv.*" & vbNewLine & _
                                "	,tp.DS_TITULO" & vbNewLine & _
                                "FROM LANVILIX_PARCELA_VERBA tpv, LANVILIX_PARCELA tp" & vbNewLine & _
                                "WHERE FK_PARCELA = " & pkID & vbNewLine & _
                                "	AND tp.PKID = tpv.FK_PARCELA", _
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                    TipoRecordset.actsrTipoSnapShot, SULibrary.modSUSQL.glbPlataforma, rs) Then Exit Function

        ' Only the first linked row is needed (TOP 1), and its title is shown in the warning; if
        ' the query cannot be created, the function returns its default False.
        If Not rs.EOF Then
            VB6Methods.MsgBox6("A Parcela " & rs("DS_TITULO").Value & " possui verbas parametrizadas.", MsgBoxStyle.Exclamation, Nothing)
            funParcelaCmVinculo = True
        Else
            funParcelaCmVinculo = False
        End If

    End Function

    ''' <summary>
    ''' Returns the smallest positive code not yet used by any row, e.g. with codes 1, 2 and 4
    ''' present it returns 3.
    ''' </summary>
    Private Function funProxCodigo() As Short
        Dim proximo As Boolean = False
        Dim contador = 0

        ' An empty array means no codes are taken, so numbering starts at 1.
        If (VB6ArrayMethods.UBound6(glfArrayParcela, 1) = 0) Then
            funProxCodigo = 1
            Exit Function
        End If
        ' Each pass tries the next candidate and rescans the whole array; the loop ends on the
        ' first candidate no row uses. The blank element 0 holds 0, so it never blocks a
        ' candidate.
        While (proximo = False)
            proximo = True
            contador = contador + 1
            For i As Short = 0 To VB6ArrayMethods.UBound6(glfArrayParcela, 1)
                If contador = glfArrayParcela(i).CD_PARCELA Then proximo = False
            Next
        End While

        funProxCodigo = contador


    End Function

    ''' <summary>
    ''' With novaLinha True, appends an all-zero row (pkID 0, code 0, category 0), which Grava skips
    ''' until it gets a category.
    ''' </summary>
    Private Sub InserirLinha(ByVal novaLinha As Boolean)

        If novaLinha Then
            ReDim Preserve glfArrayParcela(VB6ArrayMethods.UBound6(glfArrayParcela, 1) + 1)
        End If

        ' The grid row count always follows the array's UBound, so Fetch can index the array
        ' directly with the row number.
        trgParcelas.Rows = VB6ArrayMethods.UBound6(glfArrayParcela, 1)

        trgParcelas.Refresh(0)

        'habilita/desabilita botões da ButtonBar
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

        'Habilita e desabilita os botões 
        If VB6ArrayMethods.UBound6(glfArrayParcela, 1) = 0 Then
            sbbButtonBar.Buttons("Exclui").Enabled = False
            sbbButtonBar.Buttons("Grava").Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Removes the current grid row from glfArrayParcela by shifting later entries down one slot,
    ''' e.g. with rows 1 to 3 and row 2 selected, row 3 moves into slot 2 and UBound drops to 2.
    ''' </summary>
    Private Sub ExcluiLinha()
        Dim i As Integer

        ' Row 0 is the blank slot, so nothing is removed when no data row is selected.
        If trgParcelas.RowIndex > 0 Then

            For i = trgParcelas.RowIndex + 1 To trgParcelas.Rows
                glfArrayParcela(i - 1) = glfArrayParcela(i)
            Next i

            ReDim Preserve glfArrayParcela(VB6ArrayMethods.UBound6(glfArrayParcela, 1) - 1)

            ' When the last row is removed, a blank row is added back so the grid keeps one row to
            ' type into.
            If VB6ArrayMethods.UBound6(glfArrayParcela, 1) = 0 Then
                InserirLinha(True)
            Else
                trgParcelas.Rows = VB6ArrayMethods.UBound6(glfArrayParcela, 1)
                trgParcelas.Refresh(0)
            End If

        End If

    End Sub

#End Region

#Region "CONTROLES"

    ''' <summary>
    ''' Fills the shared lookup globals and opens the generic table lookup listing each distinct
    ''' validity date; after a pick, the screen is cleared and that month's rows are loaded.
    ''' </summary>
    Public Sub mskDtInicioValidade_ButtonClick()
        Try
            glbTamanhoColunas = "60"
            glbTituloConsulta = "Início de Validade"
            glbNomeTabela = "LANVILIX_PARCELA"
            glbCampo = "DT_INICIO_VALIDADE"
            glbNomeColunas = "Início Validade"
            glbRetorno = "DT_INICIO_VALIDADE"

            glbSQL = "Select distinct DT_INICIO_VALIDADE from LANVILIX_PARCELA" & _
                                    " order by DT_INICIO_VALIDADE"

            ' Only the ODBC connection string is passed to the lookup, not a database name.
            glbNomeDatabase = "" 'não passa database 
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)
            ' An empty glbItemSelect means the lookup was closed without a choice, so the screen
            ' is left as it was.
            If glbItemSelect <> "" Then
                Call sbbButtonBar_Limpa()

                Me.mskDtInicioValidade.Text = VB6Methods.Format6(glbItemSelect, "mm/yyyy", 0, 0)

                subMontaGrid()

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs in order the generic field check, then the required-value check, then the date check
    ''' and then the lower bound; each failure returns focus to the field and skips loading the
    ''' grid.
    ''' </summary>
    Public Sub mskDtInicioValidade_Leave()
        Try
            If Not supValidaCampo(Me.mskDtInicioValidade) Then Exit Sub

            If Me.mskDtInicioValidade.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", MsgBoxStyle.Exclamation)
                supVoltaCampo(Me.mskDtInicioValidade)
                Exit Sub
            End If

            If Not VB6Methods.IsDate6(Me.mskDtInicioValidade.FormattedText) Then
                supSMsgBox("Data inválida.", MsgBoxStyle.Exclamation)
                supVoltaCampo(Me.mskDtInicioValidade)
                Exit Sub
            End If

            ' Formatting as yyyymm turns the month into year times 100 plus month, so a plain
            ' number comparison orders months correctly.
            If CDbl(VB6Methods.Format6(Me.mskDtInicioValidade.FormattedText, "yyyymm", 0, 0)) < 175302 Then
                supSMsgBox("Data de Inicio de Validade não pode ser menor que 01/1753 (" & VB6Methods.Format6(Me.mskDtInicioValidade.Text, "MM/YYYY", 0, 0) & ").", MsgBoxStyle.Exclamation)
                supVoltaCampo(Me.mskDtInicioValidade)
                Exit Sub
            End If

            subMontaGrid()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Deletes every row of the selected month at once, after confirmation, and only when none of
    ''' the loaded rows is referenced in LANVILIX_PARCELA_VERBA.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Try


            If supFMsgBox("Confirma a exclusão?", vbYesNo + vbQuestion, 0) = vbNo Then
                Exit Sub
            End If

            Dim strSql As String

            'verifica se existem verbas atreladas a parcela
            For i As Integer = 0 To VB6ArrayMethods.UBound6(glfArrayParcela, 1)
                ' Rows with pkID 0 were never saved, so they cannot be referenced; the first
                ' linked row shows its warning and stops the whole deletion.
                If glfArrayParcela(i).pkID Then
                    If (funParcelaCmVinculo(glfArrayParcela(i).pkID)) Then Exit Sub
                End If
            Next

            strSql = "DELETE FROM LANVILIX_PARCELA WHERE DT_INICIO_VALIDADE = '" & VB6Methods.Format6("01/" & Me.mskDtInicioValidade.FormattedText, "mm/dd/yyyy", 0, 0) & "'"

            ' A failed statement or an exception rolls back; the exception is then rethrown to the
            ' outer handler, which reports it.
            supBeginTrans()

            Try
                If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.actsrTipoExecSQL, SULibrary.modSUSQL.glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If
                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try

            sbbButtonBar_Limpa()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the grid in one transaction: the queued deletions run first, then each array row is
    ''' updated or inserted, and the screen is cleared only after the commit.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim strSql As String

        Try

            supBeginTrans()

            Try

                'verif itens excluidos
                For i As Integer = 0 To VB6ArrayMethods.UBound6(glfArrayItensExcluidos, 1)
                    If glfArrayItensExcluidos(i) Then
                        strSql = "DELETE FROM LANVILIX_PARCELA WHERE DT_INICIO_VALIDADE = #"

                        strSql = strSql & VB6Methods.Format6("01/" & Me.mskDtInicioValidade.FormattedText, "mm/dd/yyyy", 0, 0) & "# "
                        ' The month is part of the condition, so a queued pkID only deletes a row
                        ' that still belongs to the month in the mask.
                        strSql = strSql & " AND PKID = " & glfArrayItensExcluidos(i)

                        If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            TipoRecordset.actsrTipoExecSQL, SULibrary.modSUSQL.glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If
                    End If
                Next

                ' Rows with category 0 are never written. A row with a nonzero pkID and a category
                ' becomes an UPDATE, and a row with pkID 0, a code and a category becomes an
                ' INSERT. The blank slot 0 and rows with no code and no category are skipped.
                For i As Integer = 0 To VB6ArrayMethods.UBound6(glfArrayParcela, 1)
                    strSql = ""
                    'realiza update ou insert dependendo se tem ou não o id do registro
                    If glfArrayParcela(i).pkID <> 0 And Not glfArrayParcela(i).CD_CATEGORIA = 0 Then
                        strSql = "UPDATE LANVILIX_PARCELA SET "
                        strSql = strSql & "DT_INICIO_VALIDADE = #" & VB6Methods.Format6("01/" & Me.mskDtInicioValidade.FormattedText, "mm/dd/yyyy", 0, 0) & "#, "

                        strSql = strSql & "CD_PARCELA = " & Val(glfArrayParcela(i).CD_PARCELA) & ", "
                        ' Single quotes in the texts are doubled so they stay inside the SQL
                        ' string literals.
                        strSql = strSql & "DS_TITULO = '" & Replace(glfArrayParcela(i).DS_TITULO, "'", "''") & "', "
                        strSql = strSql & "DS_DESCRICAO = '" & Replace(glfArrayParcela(i).DS_PARCELA, "'", "''") & "', "
                        strSql = strSql & "CD_CATEGORIA = " & Val(glfArrayParcela(i).CD_CATEGORIA)
                        strSql = strSql & " WHERE PKID = " & glfArrayParcela(i).pkID
                    ElseIf glfArrayParcela(i).CD_PARCELA <> 0 And Not glfArrayParcela(i).CD_CATEGORIA = 0 Then
                        'insere novo registro
                        strSql = "INSERT INTO LANVILIX_PARCELA VALUES ("

                        ' The INSERT names no columns, so its values depend on the table's column
                        ' order: date, code, category, title, then description.
                        strSql = strSql & "#" & VB6Methods.Format6("01/" & Me.mskDtInicioValidade.FormattedText, "mm/dd/yyyy", 0, 0) & "#, "

                        strSql = strSql & Val(glfArrayParcela(i).CD_PARCELA) & ", "
                        strSql = strSql & Val(glfArrayParcela(i).CD_CATEGORIA) & ", "
                        strSql = strSql & "'" & Replace(glfArrayParcela(i).DS_TITULO, "'", "''") & "', "
                        strSql = strSql & "'" & Replace(glfArrayParcela(i).DS_PARCELA, "'", "''") & "')"


                    End If
                    If strSql <> "" Then
                        If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.actsrTipoExecSQL, SULibrary.modSUSQL.glbPlataforma) Then
                            supRollback()
                            Exit Sub
                        End If
                    End If
                Next
                ' The commit is reached only after every statement succeeded; any early exit has
                ' already rolled back.
                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try

            sbbButtonBar_Limpa()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the screen: clears the month, drops the queued deletions, empties the grid, then puts
    ''' the latest saved month (or glbDtRef when there is none) back into the mask and returns focus
    ''' to it.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            mskDtInicioValidade.Clear()

            ReDim glfArrayItensExcluidos(0)

            ' subMontaGrid runs while the mask is empty, so the grid is left empty and read-only;
            ' the month set below does not reload it by itself.
            subMontaGrid()

            Dim rs As DAORecordset

            'pega a data de inicio de validade do ultimo  registro
            If Not supCreateRecordset("SELECT TOP 1 dt_inicio_validade FROM LANVILIX_PARCELA ORDER BY dt_inicio_validade DESC", _
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    TipoRecordset.actsrTipoSnapShot, SULibrary.modSUSQL.glbPlataforma, rs) Then Exit Sub
            With rs
                Try
                    If Not .EOF Then
                        Me.mskDtInicioValidade.Text = VB6Methods.Format6(rs("dt_inicio_validade").Value, "mm/yyyy", 0, 0)
                    Else
                        Me.mskDtInicioValidade.Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
                    End If
                Finally
                    rs.Close()
                End Try
            End With

            supVoltaCampo(Me.mskDtInicioValidade)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' When the user leaves column 1 blank, the smallest free code from funProxCodigo is filled in.
    ''' </summary>
    Public Sub trgParcelas_ColumnChange()
        Try
            If Me.trgParcelas.ColumnIndex = 1 Then
                If Me.trgParcelas.ColumnText(1) = "" Then
                    Me.trgParcelas.ColumnText(1) = funProxCodigo()
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Saved rows that are linked in LANVILIX_PARCELA_VERBA cannot be deleted, and the handler
    ''' returns before removing anything. Other saved rows have their pkID queued for Grava, and
    ''' unsaved rows are just dropped from the array.
    ''' </summary>
    Public Sub trgParcelas_RowDelete(ByVal Row As Integer)
        Try
            If glfArrayParcela(Row).pkID Then
                If (funParcelaCmVinculo(glfArrayParcela(Row).pkID)) Then
                    Exit Sub
                End If
                ReDim Preserve glfArrayItensExcluidos(VB6ArrayMethods.UBound6(glfArrayItensExcluidos, 1) + 1)

                'passa codigo para o array que serve para apagar 
                glfArrayItensExcluidos(VB6ArrayMethods.UBound6(glfArrayItensExcluidos, 1)) = glfArrayParcela(Row).pkID
            End If

            ' ExcluiLinha removes the grid's current row, not the Row argument.
            Call ExcluiLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgParcelas_Enter()
        Try

            ' When a month is selected but has no rows, entering the grid adds a blank row to type
            ' into.
            If Me.mskDtInicioValidade.Text <> "" And VB6ArrayMethods.UBound6(glfArrayParcela, 1) = 0 Then
                InserirLinha(True)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgParcelas_RowInsert(ByVal Row As Integer)
        Try


            ' The new row is always appended at the end of the array, whatever Row was passed.
            InserirLinha(True)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Copies each edited cell into the array entry of the grid's current row, since Fetch later
    ''' reads the grid back from the array.
    ''' </summary>
    Public Sub trgParcelas_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgParcelas.CellValidate
        Try
            Select Case col
                Case 1
                    'verifica se codigo já foi informado 
                    If Value <> "0" And Value <> "" Then
                        ' A code already used by another row cancels the edit; a value of 0 or
                        ' blank skips this check and leaves the stored code unchanged.
                        For i As Integer = 0 To VB6ArrayMethods.UBound6(glfArrayParcela, 1)
                            If glfArrayParcela(i).CD_PARCELA = Value And Not i = Row Then
                                supSMsgBox("Código de Parcela já informado.", MsgBoxStyle.Exclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                        glfArrayParcela(trgParcelas.RowIndex).CD_PARCELA = Value
                    End If


                Case 2
                    glfArrayParcela(trgParcelas.RowIndex).DS_TITULO = Value
                Case 3
                    glfArrayParcela(trgParcelas.RowIndex).DS_PARCELA = Value
                Case 4
                    ' The list value (1 to 3) arrives as text and is converted to the Short field.
                    glfArrayParcela(trgParcelas.RowIndex).CD_CATEGORIA = Value
            End Select
            trgParcelas.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Feeds the grid each cell from the array row with the same index; leaving Value untouched
    ''' shows the cell as empty.
    ''' </summary>
    Public Sub trgParcelas_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgParcelas.Fetch
        Try
            Select Case col
                Case 1
                    ' A code of 0, as in a fresh blank row, is shown as an empty cell, so
                    ' ColumnChange can then fill in the next free code.
                    If Trim(glfArrayParcela(Row).CD_PARCELA) <> "0" Then
                        Value = Trim(glfArrayParcela(Row).CD_PARCELA)
                    End If
                Case 2
                    Value = Trim(glfArrayParcela(Row).DS_TITULO)
                Case 3
                    Value = Trim(glfArrayParcela(Row).DS_PARCELA)
                Case 4
                    ' Only categories 1 to 3, the ones in the value list, are shown; 0 or any
                    ' other value shows as blank.
                    If Trim(glfArrayParcela(Row).CD_CATEGORIA) > 0 And Trim(glfArrayParcela(Row).CD_CATEGORIA) < 4 Then
                        Value = Trim(glfArrayParcela(Row).CD_CATEGORIA)
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

    Public WithEvents trgParcelas As SUControls.ISUGrid
    Public WithEvents mskDtInicioValidade As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
End Class
