' Maintains laser receipt layout parameters: the user drags database fields from the tgrTabelaDB
' grid (rows in TabTabelaDBArquivo) onto the integration-file grid tgrArquivoIntegracao (rows in
' TabArquivoIntegracao), edits those rows directly, picks file names, looks up a format code and
' can delete a whole format. A drag starts in tgrTabelaDB_CellDrag on column 1, and the drop
' handler then writes the field's part number and derived name into the target row, settles
' conflicts with other rows, and moves both grid cursors on to the next row. The handlers share
' the grids' RowIndex and ReferenceRow, the flag glfAquivoNovo, the combo cboTipoFormatacao and
' the global glbItemSelect, which serves both as a lookup result and as the working buffer for
' name cleanup. Deleting a format removes rows from three tables inside one transaction.
Option Explicit On

Imports System.Windows.Forms
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports SUControls
Imports System.Math

Partial Public Class clrParametrosComprovanteLaser
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Works on the pair of cursors rather than on its parameters: the source field is the current
    ''' row of tgrTabelaDB and the target is the current row of tgrArquivoIntegracao, so both
    ''' RowIndex values must be set before the drop arrives.
    ''' </summary>
    Public Sub tgrArquivoIntegracao_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single)

        Try
            'Se estiver arrastando para o mesmo lugar sai

            If TabArquivoIntegracao(tgrArquivoIntegracao.RowIndex).nrcampoIntegracao2 = TabTabelaDBArquivo(tgrTabelaDB.RowIndex).nrCampoIntegracao Then
                Exit Sub
            End If

            ' glfDropando is reset before any prompt, so every exit path below leaves it at 0.
            glfDropando = 0

            ' Set True only when the user agrees to keep a duplicate; it makes the later cleanup
            ' loop be skipped.
            Dim glfDuplicado As Boolean = False
            ' Set True when the user agrees to replace a row that already holds this part; it
            ' skips the change-confirmation prompts below.
            Dim glfProsseguir As Boolean = False

            'Testa se o Número de Parte já está na grade de Arquivo de Integração
            If Trim(TabArquivoIntegracao(tgrArquivoIntegracao.RowIndex).nmcampo2) <> "" Then
                'Se já Foi definido uma parte.

                If Val(TabArquivoIntegracao(tgrArquivoIntegracao.RowIndex).nrcampoIntegracao2) <> 0 Then


                    'Verifiica se o campo já nao exite no arquivo de integração
                    For i = 1 To VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                        ' Rows are 1-based, so the scan runs from 1 to the upper bound of
                        ' TabArquivoIntegracao.
                        If TabTabelaDBArquivo(tgrTabelaDB.RowIndex).nrCampoIntegracao = TabArquivoIntegracao(i).nrcampoIntegracao2 Then
                            ' 36 is vbQuestion + vbYesNo and 7 is vbNo, so No restores focus and
                            ' aborts, while Yes stops the scan and leaves the older row to be
                            ' cleared by the cleanup loop further down.
                            If supFMsgBox($"Campo ja definido na Linha({i}). Deseja prosseguir com a inclusão? O da Linha {i} será eliminado.", 36, 0) = 7 Then
                                supVoltaCampo(tgrArquivoIntegracao)
                                Exit Sub
                            Else
                                glfProsseguir = True
                                Exit For
                            End If
                        End If
                    Next

                    ' Reached only when no other row held the part. Declining both questions
                    ' abandons the drop, and accepting the second calls IncluiNovoCampo before the
                    ' current target row is overwritten below.
                    If Not glfProsseguir Then
                        'Confirmação da alteração do campo
                        If supFMsgBox($"Confirma a alteração do número da parte de {Trim(TabTabelaDBArquivo(tgrTabelaDB.RowIndex).nmCampoTraduzido)}({TabTabelaDBArquivo(tgrTabelaDB.RowIndex).nrCampoIntegracao}) para {Trim(TabArquivoIntegracao(tgrArquivoIntegracao.RowIndex).nmcampo2)}({TabArquivoIntegracao(tgrArquivoIntegracao.RowIndex).nrcampoIntegracao2})?", vbQuestion + vbYesNo, 0) = vbNo Then
                            'Se não quiser alterar, pergunta se deseja incluir nova parte.
                            If supFMsgBox($"Deseja incluir o campo {Trim(TabTabelaDBArquivo(tgrTabelaDB.RowIndex).nmCampoTraduzido)}({TabTabelaDBArquivo(tgrTabelaDB.RowIndex).nrCampoIntegracao}) após {Trim(TabArquivoIntegracao(tgrArquivoIntegracao.RowIndex).nmcampo2)}({TabArquivoIntegracao(tgrArquivoIntegracao.RowIndex).nrcampoIntegracao2})?", vbQuestion + vbYesNo, 0) = vbNo Then
                                'Arrasta com o item abaixo já preenchido para a nova parte
                                supVoltaCampo(tgrArquivoIntegracao)
                                Exit Sub
                            Else
                                Call IncluiNovoCampo()
                            End If
                        End If
                    End If


                End If
            Else
                'Verifiica se o campo já nao exite no arquivo de integração;
                For i = 1 To VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                    ' The target name is empty here, and each other row holding the same part
                    ' triggers its own pair of prompts.
                    If TabTabelaDBArquivo(tgrTabelaDB.RowIndex).nrCampoIntegracao = TabArquivoIntegracao(i).nrcampoIntegracao2 Then
                        If i = tgrArquivoIntegracao.RowIndex Then
                            'Nao faz nada se i for a linha setada
                        Else
                            ' Reset for every conflicting row, so only the answer given for the
                            ' last conflicting row decides whether the cleanup loop runs.
                            glfDuplicado = False
                            ' Yes keeps both rows with the same part. No leads to a second
                            ' question about dropping the older row instead.
                            If supFMsgBox($"Campo já definido na Linha({i}). Deseja duplicar? Os demais serão mantidos.", vbQuestion + vbYesNo, 0) = vbNo Then
                                If supFMsgBox($"Campo já definido na Linha({i}). Deseja prosseguir com a inclusão? O campo da Linha {i} será eliminado.", vbQuestion + vbYesNo, 0) = vbNo Then
                                    supVoltaCampo(tgrArquivoIntegracao)
                                    Exit Sub
                                Else
                                    ' After IncluiNovoCampo the scan continues, and the older row
                                    ' is removed later by the cleanup loop because glfDuplicado
                                    ' stays False.
                                    IncluiNovoCampo()
                                End If
                            Else
                                glfDuplicado = True
                            End If
                        End If

                    End If
                Next

            End If

            'Alterando a parte selecionada 

            TabArquivoIntegracao(tgrArquivoIntegracao.RowIndex).nrcampoIntegracao2 = TabTabelaDBArquivo(tgrTabelaDB.RowIndex).nrCampoIntegracao

            'Novo
            'Apenas se o nome estiver vazio ele vai atualizar.
            If Trim(TabArquivoIntegracao(tgrArquivoIntegracao.RowIndex).nmcampo2) = "" Then
                ' The name is derived only when the target row has none: trimmed and uppercased ("
                ' Valor " gives "VALOR"), then passed through TrocaCaracteres and
                ' RetiraAcentuacao. glbItemSelect must hold the text before the call because the
                ' result is read back from it.
                glbItemSelect = Trim(UCase(TabTabelaDBArquivo(tgrTabelaDB.RowIndex).nmCampoTraduzido))
                Call TrocaCaracteres(" ", "_")
                glbItemSelect = glbGenericas.RetiraAcentuacao(glbItemSelect)
                TabArquivoIntegracao(tgrArquivoIntegracao.RowIndex).nmcampo2 = Trim(UCase(glbItemSelect))
                TabArquivoIntegracao(tgrArquivoIntegracao.RowIndex).dsConteudoInformado2 = Trim(TabTabelaDBArquivo(tgrTabelaDB.RowIndex).dsConteudoInformado)
                ' The sequence is the grid row number at the moment of the drop.
                TabArquivoIntegracao(tgrArquivoIntegracao.RowIndex).sqCampo2 = tgrArquivoIntegracao.RowIndex
                tgrArquivoIntegracao.Refresh(0)
            End If

            ' Unless a duplicate was accepted, any other row carrying the same part number is
            ' cleared and removed here.
            If Not glfDuplicado Then

                'Verificando possuiveis duplicidades nas linhas do ArquivoIntegracao 
                For i = 1 To VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)
                    ' At the first other row with the same part, the handler blanks that row,
                    ' deletes it, appends a fresh line, positions the target on the last row and
                    ' moves the source cursor. It then exits, so the normal cursor movement at the
                    ' end does not run.
                    If TabArquivoIntegracao(tgrArquivoIntegracao.RowIndex).nrcampoIntegracao2 = TabArquivoIntegracao(i).nrcampoIntegracao2 And i <> tgrArquivoIntegracao.RowIndex Then
                        'Verificando possuiveis duplicidades nas linhas do ArquivoIntegracao;
                        'UPDATE PARA SUBSTITUIR A PARTE DESEJADA, E EXCLUINDO A QUE JA EXISTIA
                        VB6Methods.DoEvents6()
                        tgrTabelaDB.ColumnIndex = 1
                        tgrArquivoIntegracao.ColumnIndex = 1
                        ' "0" is the empty part value, matching the Val(...) <> 0 test used for
                        ' filled parts.
                        TabArquivoIntegracao(i).nrcampoIntegracao2 = "0"
                        TabArquivoIntegracao(i).nmcampo2 = ""
                        TabArquivoIntegracao(i).dsConteudoInformado2 = ""
                        TabArquivoIntegracao(i).sqCampo2 = ""
                        'Exclui linha posteriormente encontrada
                        tgrArquivoIntegracao.RowIndex = i
                        Call excluilinha()
                        Call IncluiNovaLinha()

                        ' After the delete and append, the target cursor goes to the last row of
                        ' the array.
                        tgrArquivoIntegracao.RowIndex = Val(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1))

                        VB6Methods.DoEvents6()

                        ' The source cursor jumps two rows, or wraps to 1 near the end. With an
                        ' upper bound of 10, row 8 gives 8+2 >= 10 and wraps to 1, row 5 becomes
                        ' 7, and row 1 stays at 1 because of the > 1 test.
                        If tgrTabelaDB.RowIndex + 2 >= Val(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)) Then
                            tgrTabelaDB.RowIndex = 1
                        Else
                            If tgrTabelaDB.RowIndex > 1 Then
                                tgrTabelaDB.RowIndex += 2
                            End If
                        End If
                        tgrTabelaDB.ColumnIndex = 1
                        tgrTabelaDB.Refresh(0)
                        Exit Sub

                    End If
                Next
            End If


            'Mudando linha destino
            If Val(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)) = tgrArquivoIntegracao.RowIndex Then
                Call IncluiNovaLinha()
                tgrArquivoIntegracao.RowIndex = Val(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1))

                supTGPosicionaUltimaLinha(tgrArquivoIntegracao)
            Else
                ' The grid's Rows count is used as an index here. If that row's name is empty the
                ' cursor just steps down one row, otherwise a line is appended and the cursor
                ' moves to it.
                If Trim(TabArquivoIntegracao(tgrArquivoIntegracao.Rows).nmcampo2) = "" Then
                    'Caso já exista a linha.
                    tgrArquivoIntegracao.RowIndex += 1
                Else
                    Call IncluiNovaLinha()
                    tgrArquivoIntegracao.RowIndex = tgrArquivoIntegracao.Rows()
                End If

                tgrArquivoIntegracao.Refresh(0)
            End If

            'Mudando linha origem
            tgrTabelaDB.ColumnIndex = 1
            ' The source cursor advances by one and wraps to row 1 after the upper bound, so
            ' successive drops walk down the field list.
            If tgrTabelaDB.RowIndex >= Val(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)) Then
                tgrTabelaDB.RowIndex = 1
            Else
                tgrTabelaDB.RowIndex += 1
            End If

        Catch ex As Exception
            ' Any error in the drop is routed to the common handler, and the grids stay as they
            ' were at the failure point.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Row deletion is honoured only while glfAquivoNovo is -1.
    ''' </summary>
    Public Sub tgrArquivoIntegracao_RowDelete(ByVal Row As Integer)
        Try
            If glfAquivoNovo <> -1 Then Exit Sub
            Call excluilinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Paints each row of the integration grid, using a highlight background when column 5 reads
    ''' "SIM" and white otherwise. Painting is left untouched while glfAquivoNovo is -1 or the
    ''' second format type (ListIndex 1) is chosen.
    ''' </summary>
    Public Sub tgrArquivoIntegracao_FetchAttributes(Status As SUControls.SUGridCellStatusFlags, Split As Short,
                                               Row As Integer, Col As Short, ByRef FgColor As Integer,
                                               ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)

        'Página - Parâmetros Comprovante Laser

        Try
            If glfAquivoNovo = -1 Then
                Exit Sub
            End If

            If cboTipoFormatacao.ListIndex = 1 Then
                Exit Sub
            End If

            ' ReferenceRow must point at the row being painted so that the SULIDX lookup reads
            ' that row's column 5.
            tgrArquivoIntegracao.ReferenceRow = Row

            If tgrArquivoIntegracao(SULIDX, 5) = "SIM" Then
                FgColor = 0
                BgColor = 8454143 'Cor cerano
            Else
                FgColor = 0
                BgColor = 16777215 'Cor Branco
            End If

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' A new line is added only when column 1 of the current row already has text.
    ''' </summary>
    Public Sub tgrArquivoIntegracao_RowInsert(ByVal Row As Integer)
        Try
            If tgrArquivoIntegracao(SULIDX, 1) <> "" Then
                Call IncluiNovaLinha()
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Writes an edited cell back into TabArquivoIntegracao(Row): column 1 is the name, column 2
    ''' the part number and column 3 the content description.
    ''' </summary>
    Public Sub tgrArquivoIntegracao_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrArquivoIntegracao.CellValidate

        Dim rsAuxCampo As DAORecordset = Nothing

        Try

            ' Nothing is stored unless the grid's own field validation passes.
            If supValidaCampo(tgrArquivoIntegracao) = False Then
                Exit Sub
            End If

            ' The early exit compares the typed value with the row's stored name whatever the
            ' column.
            If TabArquivoIntegracao(Row).nmcampo2 = Trim(Value) Then
                'sai se o campo nao alterou.
                Exit Sub
            End If

            Select Case Col

                Case 1 'Nome Campo
                    TabArquivoIntegracao(Row).nmcampo2 = Trim(Value)

                Case 2 'Parte
                    ' An empty part is stored as "0", the same empty value the drop handler uses.
                    If Value = "" Then
                        Value = "0"
                    End If
                    If TabArquivoIntegracao(Row).nrcampoIntegracao2 <> Trim(Value) Then

                        'Procura nome do campo e descrição com parte
                        If Not supCreateRecordset($"SELECT *
                                FROM ComprovanteLaserOrigem
                                Where cdFormatacao = 1
                                    AND CdTabela = 1
                                    AND cdCampo = {Val(Trim(Value))}",
                                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpS,
                                          glbPlataforma, rsAuxCampo) Then
                            Exit Sub
                        End If

                        ' On a match the name is derived as in the drop handler but kept when the
                        ' row already has one, while the content description is always replaced.
                        If Not rsAuxCampo.EOF Then
                            glbItemSelect = Trim(UCase(rsAuxCampo("dsCampo").Value))
                            Call TrocaCaracteres(" ", "_")
                            glbItemSelect = glbGenericas.RetiraAcentuacao(glbItemSelect)

                            'Caso já exista alguma coisa no campo, não modifique OBS: Conflito com o Enter, não sei o porque
                            If Trim(TabArquivoIntegracao(Row).nmcampo2) = "" Then
                                TabArquivoIntegracao(Row).nmcampo2 = Trim(UCase(glbItemSelect))
                            End If
                            TabArquivoIntegracao(Row).dsConteudoInformado2 = Trim(rsAuxCampo("dsConteudoInformado").Value)
                        End If

                        rsAuxCampo.Close()

                    End If

                    ' The part number is stored even when no origin field matched.
                    TabArquivoIntegracao(Row).nrcampoIntegracao2 = Trim(Value)

                Case 3
                    TabArquivoIntegracao(Row).dsConteudoInformado2 = Trim(Value)

            End Select

            tgrArquivoIntegracao.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' Closes the recordset on every path, including the early exit after a failed query.
            If rsAuxCampo IsNot Nothing Then rsAuxCampo.Close()
        End Try

    End Sub


    ''' <summary>
    ''' Dragging works only on the desktop and only from column 1. Both cursors are set first
    ''' because the drop handler reads the source from RowIndex.
    ''' </summary>
    Public Sub tgrTabelaDB_CellDrag(ByVal Row As Integer, ByVal Col As Short)
        Try

            If Not supAmbienteDesktop() Then
                Exit Sub
            End If

            'Inicia Drag na primeira coluna
            If Col = 1 Then
                tgrTabelaDB.RowIndex = Row
                tgrTabelaDB.ColumnIndex = Col
                CObj(tgrTabelaDB).Drag(VBRUN.DragConstants.vbBeginDrag)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same colouring rule as the integration grid, but it tests column 7. Per the existing note,
    ''' "SIM" marks fields that belong to the destination table.
    ''' </summary>
    Public Sub tgrTabelaDB_FetchAttributes(Status As SUControls.SUGridCellStatusFlags, Split As Short,
                                           Row As Integer, Col As Short, ByRef FgColor As Integer,
                                           ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)

        'Página - Parâmetros Comprovante Leazer
        Try

            '### APENAS DEFINE CAMPOS QUE SÃO DA TABELA DESTINO. OS DEMAIS 
            '### SÃO VALORES PARA INCLUSÃO DO LAYOUT EM COMPROVANTELASER.TXT


            If cboTipoFormatacao.ListIndex = 1 Then
                Exit Sub
            End If

            If glfAquivoNovo = -1 Then
                Exit Sub
            End If

            tgrTabelaDB.ReferenceRow = Row

            If tgrTabelaDB(SULIDX, 7) = "SIM" Then
                FgColor = 0
                BgColor = 8454143 'Cor cerano
            Else
                FgColor = 0
                BgColor = 16777215 'Cor Branco
            End If

        Catch
        End Try
    End Sub


    ''' <summary>
    ''' On entry, an empty destination gets a default made from the application folder and the
    ''' format code, so code 5 gives "&lt;app path&gt;\ComL5.txt".
    ''' </summary>
    Public Sub txtNMArquivoDestino_Enter()
        Try
            If Trim(txtNMArquivoDestino.Text) = "" Then
                txtNMArquivoDestino.Text = VB6Methods.App6.Path & "\ComL" & mskcdFormatacao.Text & ".txt"
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Options for the common file dialog: TXT files only, with one filter entry selected by
    ''' default.
    ''' </summary>
    Public Sub txtNMArquivoIntegracao_ButtonClick()

        Dim Flag As Integer
        Dim Filtro As String, DefaultExt As String, Titulo As String, DefaultFilterIndex As Short, FilterList As String
        Flag = 2048                             'somente diretórios existentes
        DefaultExt = "TXT"                      'Texto
        Filtro = "*.TXT"                  'Todos os arquivos com extensão TXT
        Titulo = "Nome do Arquivo de Integração"
        DefaultFilterIndex = 1          'filtro default
        FilterList = "Arquivo de Integração (*.TXT)"

        Try

            'Chama rotina de seleção de arquivo (InputFile = False define como objetivo de saída)
            If Not Seleciona_Arquivo(Flag, DefaultExt, Filtro, Titulo, DefaultFilterIndex, FilterList, 1) Then
                If supAmbienteDesktop() Then
                    txtNMArquivoIntegracao.Text = cmd.FileName
                    CObj(txtNMArquivoIntegracao).Refresh()
                End If

            End If

            ' Focus goes back to the box in both outcomes so its validation runs.
            supVoltaCampo(txtNMArquivoIntegracao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' The "Campos" toolbar action needs a filled format code. Otherwise focus returns to that
    ''' field and the grids are not loaded.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try
            Select Case parEvento

                Case "Campos"

                    If Not supCampoPreenchido(mskcdFormatacao) Then
                        supVoltaCampo(mskcdFormatacao)
                        Exit Sub
                    End If

                    Call GradeCampos()

            End Select

        Catch ex As Exception
            ' Errors here are shown as a translated message box, not passed to supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    Public Sub cmdCamposTabela_Click()

        Try
            Call TrocaTab(picPrincipal, 1)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Entering the button switches the tab exactly as a click does.
    ''' </summary>
    Public Sub cmdCamposTabela_Enter()

        Try

            Call cmdCamposTabela_Click()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' supConsultaTabela reads its title, table, columns, return field and SQL from these globals
    ''' and leaves the chosen code in glbItemSelect, so all of them must be set before the call.
    ''' </summary>
    Public Sub mskCdFormatacao_ButtonClick()

        Try

            'Preenche parametros de consulta
            glbTituloConsulta = "Formatação de Arquivo Comprovante Laser"
            glbNomeTabela = "ComprovanteLaserFormato"
            glbNomeColunas = "[Código] [Descrição]"
            glbCampo = "[CdFormatacao] [DsFormatacao]"
            glbRetorno = "CdFormatacao"
            glbSQL = "SELECT * FROM ComprovanteLaserFormato WHERE cdTabela = 1"

            ' Platform 1 identifies the database by name and clears the connect string. Any other
            ' platform uses the ODBC connect string instead.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                'Traz o item selecionado para a máscara
                mskcdFormatacao.Text = glbItemSelect

                'Valida ultimo campo para permitir acesso a aba correta
                supVoltaCampo(mskcdFormatacao)

                ' After a selection, TAB moves focus past the code so the following field and tab
                ' become reachable.
                SendKeys("{TAB}", False)

            Else

                'Valida ultimo campo para permitir acesso a aba correta
                supVoltaCampo(mskcdFormatacao)

            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Format code 1 is never deleted: it returns before and after the confirmation.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Try
            If mskcdFormatacao.Text = "1" Then
                Exit Sub
            End If


            If supFMsgBox("Confirma a exclusão? ", vbQuestion + vbYesNo, 0) = vbNo Then Exit Sub

            If mskcdFormatacao.Text = "1" Then
                Exit Sub
            End If

            If Trim(mskcdFormatacao.Text) = "" Then
                supSMsgBox("Falta informar o Código da Formatação!", vbExclamation)
                supVoltaCampo(mskcdFormatacao)
                Exit Sub
            End If

            ' The hourglass is reset in Finally, so early exits such as a failed authorization
            ' still restore the pointer.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            ' The three deletes run in one transaction. A failed delete rolls back and exits, and
            ' an exception rolls back and is rethrown to the outer handler, so the tables are
            ' never left half-deleted.
            Try

                'Iniciando a transação
                supBeginTrans()

                'Deletando Comprovante Laser Campos
                If Not supCreateRecordset($"DELETE FROM ComprovanteLaserCampos
                        WHERE cdFormatacao = {Val(mskcdFormatacao.Text)}
                            AND CdTabela = 1",
                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snp_Executesql,
                          glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                'Deletando Comprovante Laser Formato
                If Not supCreateRecordset($"DELETE * FROM ComprovanteLaserFormato
                        WHERE cdFormatacao = {Val(mskcdFormatacao.Text)}
                            AND CdTabela = 1",
                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snp_Executesql,
                          glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                'Deletando Comprovante Laser Campos Destino
                If Not supCreateRecordset($"DELETE * FROM ComprovanteLaserCamposDestino
                        WHERE cdFormatacao = {Val(mskcdFormatacao.Text)}
                            AND CdTabela = 1",
                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snp_Executesql,
                          glbPlataforma) Then
                    supRollback()
                    Exit Sub
                End If

                'Commit na transação
                supCommitTrans()

            Catch oExcept As Exception
                'Rollback na transação
                supRollback()
                Throw
            End Try

            ' The form is cleared only after the commit, so a failure leaves the deleted format
            ' still on screen.
            supLimpaForm(Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try


    End Sub

End Class
