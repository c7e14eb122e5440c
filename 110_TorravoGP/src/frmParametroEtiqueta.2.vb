' Lays out field labels on a label-report canvas, edits one field's parameters in a modal dialog,
' and copies a whole label report under a new code. subParametroCampo hands a field to
' frmParametroCampo through the shared glbParametroCampo record and applies the result back to
' TabPosicaoCampo and the matching lbldsCampo label, which share one index. Copia builds
' statements in the shared glbSQL and relies on MontaInsert, which reads the current row of
' snpTabelaOrigem. glbSQL must already hold "INSERT INTO table (" before MontaInsert is called.
' The canvas helpers size picEtiqueta first and the scroll bars last, because the bars read the
' canvas size.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls
Imports VBLibrary

Partial Public Class frmParametroEtiqueta
    Inherits frmBase


    ''' <summary>
    ''' Copies the field at Index from TabPosicaoCampo into glbParametroCampo and highlights its
    ''' label. It then shows the parameter dialog modally, restores the label colours and either
    ''' deletes the field or writes the edits back and rebuilds the label's placeholder caption.
    ''' </summary>
    Private Sub subParametroCampo(Index As Integer)


        Dim vCorForeColor
        Dim vCorBackColor


        glbControl = sbbButtonBar
        ' Cleared before the dialog opens so that only a delete chosen in this run of the dialog
        ' leads to ExcluirLabel below.
        glbParametroCampo.inOperacao = ""
        glbParametroCampo.nrCampoBoletim = TabPosicaoCampo(Index).nrCampoBoletim
        glbParametroCampo.dsCabecalho = TabPosicaoCampo(Index).dsLabelRelatorio
        glbParametroCampo.dsCampo = lbldsCampo(Index).Caption
        glbParametroCampo.vlTamanhoCampo = TabPosicaoCampo(Index).vlTamanhoCampo
        glbParametroCampo.idConsistencia = TabPosicaoCampo(Index).idConsistencia
        glbParametroCampo.vlDecimaisCampo = TabPosicaoCampo(Index).vlDecimaisCampo
        glbParametroCampo.inImprimeDescricao = TabPosicaoCampo(Index).inImprimeDescricao
        glbParametroCampo.inMascaraCampo = TabPosicaoCampo(Index).inMascaraCampo
        glbParametroCampo.cdVerbaEspecifica = TabPosicaoCampo(Index).cdVerbaEspecifica
        glbParametroCampo.tpCampo = TabPosicaoCampo(Index).tpCampo
        glbParametroCampo.dsNiveisFaixaSalarial = TabPosicaoCampo(Index).dsNiveisFaixaSalarial
        glbParametroCampo.cdIndicador = TabPosicaoCampo(Index).cdIndicador
        glbParametroCampo.nmTabela = TabPosicaoCampo(Index).nmTabela

        ' The original colours are kept as OLE values before the highlight, so they can be
        ' restored once the modal dialog returns.
        vCorForeColor = VB6Support.ToOleColor6(lbldsCampo(Index).ForeColor)
        vCorBackColor = VB6Support.ToOleColor6(lbldsCampo(Index).BackColor)

        ' QBColor(1) is the classic VB palette blue, used here to mark the label being edited
        ' while the dialog is open.
        lbldsCampo(Index).BackColor = VB6Support.FromOleColor6(QBColor(1))

        ' The dialog gets the label height and the canvas height through the captions of two of
        ' its labels.
        GPForms.frmParametroCampo.lblnrAlturaCampo.Caption = CStr(lblnmCampo.Height)
        GPForms.frmParametroCampo.lblnrAlturaRel.Caption = CStr(picEtiqueta.Height)

        ' Show(1, ...) is modal, so execution waits here until the dialog closes and
        ' glbParametroCampo holds the edited values.
        GPForms.frmParametroCampo.Show(1, Nothing)
        lbldsCampo(Index).ForeColor = VB6Support.FromOleColor6(vCorForeColor)
        lbldsCampo(Index).BackColor = VB6Support.FromOleColor6(vCorBackColor)

        If glbParametroCampo.inOperacao = CN_EXCLUI Then
            Call ExcluirLabel(Index, lbldsCampo, TabPosicaoCampo, Nothing)
        Else
            ' Only these six values are written back; tpCampo, vlDecimaisCampo and
            ' inImprimeDescricao keep their table values. The dialog's dsCampo is stored as
            ' dsConteudoInformado.
            TabPosicaoCampo(Index).vlTamanhoCampo = glbParametroCampo.vlTamanhoCampo
            TabPosicaoCampo(Index).dsConteudoInformado = glbParametroCampo.dsCampo
            TabPosicaoCampo(Index).inMascaraCampo = glbParametroCampo.inMascaraCampo
            TabPosicaoCampo(Index).cdVerbaEspecifica = glbParametroCampo.cdVerbaEspecifica
            TabPosicaoCampo(Index).dsNiveisFaixaSalarial = glbParametroCampo.dsNiveisFaixaSalarial
            TabPosicaoCampo(Index).cdIndicador = glbParametroCampo.cdIndicador

            ' The caption is a placeholder for the printed width, not real data. Numeric fields
            ' without a description use the funFormataCampo mask. Fields 183 and 193 show four
            ' time pairs. Dates show "DD/MM/AAAA". Field 9999 shows the text returned from the
            ' dialog. Every other field shows vlTamanhoCampo X's, so a size of 5 gives "XXXXX".
            Select Case TabPosicaoCampo(Index).tpCampo
                Case "N"
                    If TabPosicaoCampo(Index).inImprimeDescricao = 0 Then
                        If TabPosicaoCampo(Index).nrCampoBoletim = 183 Or TabPosicaoCampo(Index).nrCampoBoletim = 193 Then
                            lbldsCampo(Index).Caption = "99:99 99:99 99:99 99:99"
                        Else
                            lbldsCampo(Index).Caption = funFormataCampo(TabPosicaoCampo(Index).vlTamanhoCampo, TabPosicaoCampo(Index).vlDecimaisCampo, TabPosicaoCampo(Index).inMascaraCampo)
                        End If
                    Else
                        lbldsCampo(Index).Caption = VB6Methods.String6(TabPosicaoCampo(Index).vlTamanhoCampo, "X")
                    End If
                Case "D"
                    lbldsCampo(Index).Caption = "DD/MM/AAAA"
                Case Else
                    If TabPosicaoCampo(Index).nrCampoBoletim = 9999 Then
                        lbldsCampo(Index).Caption = TabPosicaoCampo(Index).dsConteudoInformado
                    Else
                        lbldsCampo(Index).Caption = VB6Methods.String6(TabPosicaoCampo(Index).vlTamanhoCampo, "X")
                    End If
            End Select
            ' Places the label again at its stored column and line now that its caption, and so
            ' its size, may have changed.
            MoverLabel(Index, TabPosicaoCampo(Index).nrColuna, TabPosicaoCampo(Index).nrLinha)
        End If
    End Sub


    ''' <summary>
    ''' Duplicates the label report whose code is in mskcdRelatorio, plus its field positions, under
    ''' the highest type-2 code plus one. The rows go through a temporary table in the work
    ''' database, where cdRelatorio and nmRelatorio are rewritten. Each row is then reinserted into
    ''' the company database. Returns True only when the whole chain reaches the commit.
    ''' </summary>
    Private Function Copia(pCod) As Boolean
        Dim NomeDoNovoRelatorio As String
        Dim CodigoDoNovoRelatorio As Integer

        NomeDoNovoRelatorio = ""
        Copia = False

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        On Error GoTo trata

        ' The name comes from the seconds since midnight as six digits, so a Timer of 3725.4 gives
        ' "work003725".
        LocNomeWork = "work" + VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)


        ' Deleting work table if it already exists.
        supBeginTrans()
        ' Clears any leftover table with the same name, since SELECT INTO below must create it
        ' fresh.
        glbSQL = "DROP TABLE " + LocNomeWork
        supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma)

        
        ' SELECT INTO creates the work table in the work database, qualified by database name and
        ' DBO owner, holding the report's header rows.
        glbSQL = "SELECT ParametroRelatorio.* INTO "
        glbSQL = glbSQL + NomeDatabaseGPWork + ".DBO." + LocNomeWork
        glbSQL = glbSQL + " FROM ParametroRelatorio WHERE "
        glbSQL = glbSQL + "cdTipoRelatorio = 2 and "
        glbSQL = glbSQL + "cdRelatorio = " & Val(mskcdRelatorio.Text)

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

            glbSQL = " select  nmRelatorio FROM ParametroRelatorio WHERE "
            glbSQL = glbSQL + "cdTipoRelatorio = 2 and "
            glbSQL = glbSQL + "cdRelatorio = " & Val(mskcdRelatorio.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
                MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Function
            End If
            If Not snpWork.EOF Then
                ' A report named "Etiqueta" becomes "Cópia Etiqueta".
                NomeDoNovoRelatorio = "Cópia " & CStr(snpWork!nmRelatorio.Value)

                snpWork.Close()

                'Selecionando o Ultimo Codigo de Relatorio
                glbSQL = " select top 1 cdRelatorio FROM ParametroRelatorio WHERE "
                glbSQL = glbSQL + "cdTipoRelatorio = 2 order by cdRelatorio DESC"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
                    MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Function
                End If
                If Not snpWork.EOF Then
                    ' The highest code is taken over all type-2 reports, so if the highest is 41
                    ' the copy gets 42.
                    CodigoDoNovoRelatorio = CInt(snpWork!cdRelatorio.Value) + 1
                    snpWork.Close()

                    'Alterando o Codigo do Relatorio
                    glbSQL = "UPDATE " + LocNomeWork + " SET "
                    glbSQL = glbSQL + "cdRelatorio = " & CodigoDoNovoRelatorio

                    If supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then

                        'Alterando o Nome do Relatorio
                        glbSQL = "UPDATE " + LocNomeWork + " SET "
                        ' The name is wrapped in double quotes, with supDuplicaAspas applied to
                        ' its text first.
                        glbSQL = glbSQL + " nmRelatorio = " & Chr(34) & supDuplicaAspas(NomeDoNovoRelatorio) & Chr(34)

                        If supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then

                            glbSQL = "SELECT * FROM " + LocNomeWork
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 2, glbPlataforma, snpTabelaOrigem) Then
                                Exit Function
                            End If
                            ' Each work-table row becomes one INSERT into ParametroRelatorio, with
                            ' the column and value lists appended by MontaInsert.
                            Do While Not snpTabelaOrigem.EOF
                                glbSQL = "INSERT INTO ParametroRelatorio ("
                                MontaInsert()

                                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
                                snpTabelaOrigem.MoveNext()
                            Loop
                            snpTabelaOrigem.Close()

                            ' Deleting work table if it already exists.
                            glbSQL = "DROP TABLE " + LocNomeWork
                            supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma)

                            ' The same copy, rewrite and reinsert steps repeat for the field
                            ' positions. This filter uses only cdRelatorio, with no
                            ' cdTipoRelatorio.
                            glbSQL = "SELECT PosicaoCampoRelatorio.* INTO "
                            glbSQL = glbSQL + " " + NomeDatabaseGPWork + ".DBO." + LocNomeWork
                            glbSQL = glbSQL + " FROM PosicaoCampoRelatorio WHERE "
                            glbSQL = glbSQL + " cdRelatorio = " & Val(mskcdRelatorio.Text)
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                                glbSQL = "UPDATE " + LocNomeWork + " SET "
                                glbSQL = glbSQL + "cdRelatorio = " & CodigoDoNovoRelatorio

                                If supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma) Then

                                    glbSQL = "SELECT * FROM " + LocNomeWork
                                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 2, glbPlataforma, snpTabelaOrigem) Then
                                        Exit Function
                                    End If
                                    Do While Not snpTabelaOrigem.EOF
                                        glbSQL = "INSERT INTO PosicaoCampoRelatorio ("
                                        MontaInsert()

                                        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
                                        snpTabelaOrigem.MoveNext()
                                    Loop
                                    snpTabelaOrigem.Close()

                                    ' Deleting work table if it already exists.
                                    glbSQL = "DROP TABLE " + LocNomeWork
                                    supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, 4, glbPlataforma)

                                    ' After the commit the code field shows the new code, so the
                                    ' form now refers to the copy.
                                    supCommitTrans()
                                    mskcdRelatorio.Enabled = True
                                    mskcdRelatorio.Text = CodigoDoNovoRelatorio
                                    Copia = True
                                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
' Any run-time error after On Error jumps here, and the function returns its current result, which
' stays False until the final step sets True.
trata:
    End Function

    ''' <summary>
    ''' Returns whether parCampo is filled, as checked by supCampoPreenchidoTab against tab 0 of
    ''' picPrincipal. When it is empty, supVoltaCampoComSSTab takes the user back to that field.
    ''' </summary>
    Private Function funVerificaControle(parCampo) As Boolean

        funVerificaControle = supCampoPreenchidoTab(parCampo, picPrincipal, 0)

        If Not funVerificaControle Then
            supVoltaCampoComSSTab(picPrincipal, parCampo, 0)
        End If
    End Function


    ''' <summary>
    ''' Appends the column names, then the values of the current snpTabelaOrigem row, to glbSQL and
    ''' closes the parenthesis. For example, a Long cdRelatorio of 42 and a Text nmRelatorio of "A"
    ''' give "cdRelatorio,nmRelatorio) VALUES (42,"A")".
    ''' </summary>
    Private Sub MontaInsert()

        Dim i As Integer

        For i = 0 To snpTabelaOrigem.Fields.Count - 1
            If i > 0 Then
                glbSQL = glbSQL + ","
            End If
            glbSQL = glbSQL + snpTabelaOrigem(i).Name
        Next

        glbSQL = glbSQL + ") VALUES ("

        For i = 0 To snpTabelaOrigem.Fields.Count - 1
            If i > 0 Then
                glbSQL = glbSQL + ","
            End If

            Select Case snpTabelaOrigem(i).Type
                Case DAODataTypeEnum.dbDate, DAODataTypeEnum.dbTimeStamp
                    If IsNull(snpTabelaOrigem(i).Value) Then
                        glbSQL = glbSQL + "NULL"
                    Else
                        ' Dates are written as #mm/dd/yyyy# literals, so any time part is dropped.
                        glbSQL = glbSQL + "#" + VB6Methods.Format6(snpTabelaOrigem(i).Value, "mm/dd/yyyy", 0, 0) + "#"
                    End If
                Case DAODataTypeEnum.dbText, DAODataTypeEnum.dbMemo
                    ' A null text value is written as a single space, not NULL, and quotes inside
                    ' the text go through supDuplicaAspas.
                    glbSQL = glbSQL + Chr(34) + supDuplicaAspas(If(IsNull(snpTabelaOrigem(i).Value), " ", CStr(snpTabelaOrigem(i).Value))) + Chr(34)
                Case DAODataTypeEnum.dbLongBinary
                    ' A zero-length binary field is written as the literal marker text shown.
                    If snpTabelaOrigem.Fields(snpTabelaOrigem(i).Name).FieldSize = 0 Then
                        glbSQL = glbSQL + "%$Binario:" + "0/0$%"
                    End If
                Case DAODataTypeEnum.dbBoolean, DAODataTypeEnum.dbByte, DAODataTypeEnum.dbInteger, DAODataTypeEnum.dbLong, DAODataTypeEnum.dbCurrency, DAODataTypeEnum.dbSingle, DAODataTypeEnum.dbDouble, DAODataTypeEnum.dbDecimal, DAODataTypeEnum.dbFloat
                    ' A null number is written as 0, and supConverteNumeroFormatoAmericano is
                    ' applied to the text of every number.
                    glbSQL = glbSQL + supConverteNumeroFormatoAmericano(If(IsNull(snpTabelaOrigem(i).Value), "0", CStr(snpTabelaOrigem(i).Value)))
            End Select

        Next

        glbSQL = glbSQL + ")"

    End Sub

    ''' <summary>
    ''' Asks only when the field selected in the barraCampos grid has idConsistencia "S". The 36 is
    ''' Yes/No buttons with a question icon (4 + 32). Returns True only on Yes.
    ''' </summary>
    Private Function funImprimeDescricao() As Boolean

        funImprimeDescricao = False

        If TabBoletim(barraCampos.trgCampoBoletim.RowIndex).idConsistencia = "S" Then
            If supFMsgBox("Deseja imprimir a descrição do campo " & TabBoletim(barraCampos.trgCampoBoletim.RowIndex).dsLabelTela & "?", 36, 0) = vbYes Then
                funImprimeDescricao = True
            End If
        End If

    End Function


    ''' <summary>
    ''' The presence of field 112 for report type 2 serves as the marker. If it is missing, fields
    ''' 112 through 116 are all inserted; if it exists, nothing is added. The query result is read
    ''' from glbSnapShot.
    ''' </summary>
    Private Sub IncluiTipoRelatorioXCampo()

        glbSQL = "Select * from TipoRelatorioXCampo where cdTipoRelatorio = 2 and cdCampo = 112"

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then

            If glbSnapShot.EOF Then
                glbSQL = "Insert Into TipoRelatorioXCampo (cdTipoRelatorio,cdCampo) Values (2,112)"
                supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

                glbSQL = "Insert Into TipoRelatorioXCampo (cdTipoRelatorio,cdCampo) Values (2,113)"
                supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

                glbSQL = "Insert Into TipoRelatorioXCampo (cdTipoRelatorio,cdCampo) Values (2,114)"
                supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

                glbSQL = "Insert Into TipoRelatorioXCampo (cdTipoRelatorio,cdCampo) Values (2,115)"
                supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)

                glbSQL = "Insert Into TipoRelatorioXCampo (cdTipoRelatorio,cdCampo) Values (2,116)"
                supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, 4, glbPlataforma)
            End If

            glbSnapShot.Close()

        End If

    End Sub

    ''' <summary>
    ''' Resets both scroll bars to match the current canvas size.
    ''' </summary>
    Private Sub AjustaBarrasRolagem()
        AjustaBarraRolagemVertical()
        AjustaBarraRolagemHorizontal()
    End Sub

    ''' <summary>
    ''' The range runs from 0 to the canvas width, with a small step of one character width and a
    ''' large step of five. The bar is enabled only when the canvas is wider than the visible border
    ''' area.
    ''' </summary>
    Private Sub AjustaBarraRolagemHorizontal()
        hsbScroll.Minimum = 0
        hsbScroll.Maximum = picEtiqueta.Width
        hsbScroll.SmallChange = picEtiqueta.TextWidth("A")
        hsbScroll.LargeChange = picEtiqueta.TextWidth("A") * 5
        hsbScroll.Value = 0
        hsbScroll.Enabled = picEtiqueta.Width > picBordaGeral.Width
    End Sub

    Private Sub AjustaBarraRolagemVertical()
        vsbScroll.Minimum = 0
        vsbScroll.Maximum = picEtiqueta.Height
        vsbScroll.SmallChange = picEtiqueta.TextHeight("A")
        vsbScroll.LargeChange = picEtiqueta.TextHeight("A") * 5
        vsbScroll.Value = 0
        vsbScroll.Enabled = picEtiqueta.Height > picBordaGeral.Height
    End Sub

    ''' <summary>
    ''' The canvas size is qtdColunas × LarguraDaColuna plus the right margin, by qtdLinhas ×
    ''' AlturaDaLinha plus the bottom margin. With 4 lines the height is 4 × AlturaDaLinha +
    ''' EspacoAdicionalImpressaoInferior. The paper border, the scales and the scroll bars are then
    ''' fitted around the canvas.
    ''' </summary>
    Private Sub AjustaPicImpressao(qtdLinhas As Integer, qtdColunas As Integer)

        subAlteraParametrosPic(picBordaGeral, 1, True, False, True, False, "Courier", 9.75, False, Color.Black, SystemColors.Control)
        subAlteraParametrosPic(picEtiqueta, 0, True, False, True, False, "Courier", 9.75, False, Color.Black, Color.White)

        ' Empty boxes default to 4 lines and 30 columns, because CShort below raises an error on
        ' empty text.
        msknrLinhaEtiqueta.Text = If(msknrLinhaEtiqueta.Text = "", CStr(4), msknrLinhaEtiqueta.Text)
        msknrColunaEtiqueta.Text = If(msknrColunaEtiqueta.Text = "", CStr(30), msknrColunaEtiqueta.Text)

        picEtiqueta.Top = 0
        picEtiqueta.Left = 0
        picEtiqueta.BorderStyle = 0
        picEtiqueta.Width = qtdColunas * LarguraDaColuna + EspacoAdicionalImpressaoDireita
        picEtiqueta.Height = qtdLinhas * AlturaDaLinha + EspacoAdicionalImpressaoInferior

        ' The paper border is offset by one character height on both axes; the height is used for
        ' Left too.
        picBordaEtiqueta.Top = picBordaGeral.TextHeight("A")
        picBordaEtiqueta.Left = picBordaGeral.TextHeight("A")
        picBordaEtiqueta.Width = picEtiqueta.Width + DistanciaDoPapelParaABorda
        picBordaEtiqueta.Height = picEtiqueta.Height + DistanciaDoPapelParaABorda

        ' The scales take their counts from the mask boxes, not from the qtdLinhas and qtdColunas
        ' arguments.
        subEscalaVertical(0, picBordaEtiqueta.Top, picBordaEtiqueta.Height, picBordaEscalaV, picEscalaV, CShort(msknrLinhaEtiqueta.Text))
        subEscalaHorizontal(picBordaEtiqueta.Left, 0, picBordaEtiqueta.Width, picBordaEscalaH, picEscalaH, CShort(msknrColunaEtiqueta.Text))

        ' This runs last because the scroll bars read the canvas size that was just set.
        AjustaBarrasRolagem()
    End Sub

    ''' <summary>
    ''' The field bar appears only on tab index 1, and its data is reloaded before it is shown.
    ''' </summary>
    Private Sub MostraBarraDeCampos()

        If picPrincipal.SelectedIndex = 1 Then
            barraCampos.RecarregaDados()
            barraCampos.Show()
        End If

    End Sub

    Private Sub EscondeBarraDeCampos()

        ' The bar may not have been created yet, so the Nothing check avoids calling Hide on it.
        If Not barraCampos Is Nothing Then
            barraCampos.Hide()
        End If

    End Sub

    ''' <summary>
    ''' Delete, with a label selected (lblnmCampo visible) and the deletion confirmed, removes the
    ''' field at locIndexAnterior. Otherwise the arrow keys move that label 10 units, or 10 +
    ''' AlturaDaLinha while Ctrl is held. For example, Right moves Left 200 to 210.
    ''' </summary>
    Private Sub picEtiqueta_KeyUp(ByRef keyCode As Short, ByRef shift As Short) Handles picEtiqueta.KeyUp
        If keyCode = Keys.Delete AndAlso lblnmCampo.Visible AndAlso supFMsgBox(String.Format("Confirma exclusão do campo '{0}' ?", Trim(lblnmCampo.Caption)), 36, 0) = vbYes Then
            ExcluirLabel(locIndexAnterior, lbldsCampo, TabPosicaoCampo, Nothing)
            Exit Sub
        End If

        Dim passoHorizontal As Integer = 10
        Dim passoVertical As Integer = 10
        Dim acrescimoHorizontal As Integer = 0
        Dim acrescimoVertical As Integer = 0

        ' The Ctrl state is read live from Control.ModifierKeys rather than from the shift
        ' argument.
        If Control.ModifierKeys.HasFlag(Keys.Control) Then
            acrescimoHorizontal = AlturaDaLinha
            acrescimoVertical = AlturaDaLinha
        End If

        Dim lblSelecionado As SUSSPanel = ObterLabelPorIndice(locIndexAnterior)
        passoHorizontal = passoHorizontal + acrescimoHorizontal
        passoVertical = passoVertical + acrescimoVertical

        ' When no label matches locIndexAnterior, the arrow keys do nothing.
        If lblSelecionado IsNot Nothing Then
            Dim posicaoX As Integer = lblSelecionado.Left
            Dim posicaoY As Integer = lblSelecionado.Top

            If keyCode = Keys.Left Then
                MoverLabel(locIndexAnterior, posicaoX - passoHorizontal, posicaoY)
            End If
            If keyCode = Keys.Right Then
                MoverLabel(locIndexAnterior, posicaoX + passoHorizontal, posicaoY)
            End If
            If keyCode = Keys.Up Then
                MoverLabel(locIndexAnterior, posicaoX, posicaoY - passoVertical)
            End If
            If keyCode = Keys.Down Then
                MoverLabel(locIndexAnterior, posicaoX, posicaoY + passoVertical)
            End If
        End If
    End Sub
End Class
