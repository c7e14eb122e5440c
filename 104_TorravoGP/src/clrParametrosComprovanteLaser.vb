' Code-behind for a parameter screen built on SUControlador. It reacts to combo, checkbox and grid
' events: it enables the separator and header-line options according to the chosen formatting
' type, and it highlights the row in tgrTabelaDB that is linked to the clicked row of
' tgrArquivoIntegracao. It also adds the printable DIRF subtopics of the current base year as
' fields in the ComprovanteLaserOrigem and ComprovanteLaserCampos tables. That seeding runs in one
' transaction, which rolls back on any failed statement.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrParametrosComprovanteLaser
    Inherits SUControlador

    ''' <summary>
    ''' Entries are indexed from 1 and match tgrTabelaDB rows. An inAviso of "SIM" marks the row
    ''' highlighted as linked to the clicked integration row.
    ''' </summary>
    Private TabTabelaDBArquivo() As glbCamposTabelaRotinas
    ''' <summary>
    ''' Entries are indexed by tgrArquivoIntegracao.RowIndex. nrcampoIntegracao2 holds the
    ''' nrCampoIntegracao of the linked TabTabelaDBArquivo entry.
    ''' </summary>
    Private TabArquivoIntegracao() As glbCamposTabela2Rotinas

    Private glfPrimeiraVez As Short
    Private glfNumeroArquivo As Short

    Const GRS_CENTER As Short = 1
    Const GRS_RIGHT As Short = 2
    Const GRS_HSAME As Short = 0
    Const GRS_HCENTER As Short = 32
    Const GRS_LEFT As Short = 0
    Dim Y As Short
    ''' <summary>
    ''' Keeps its value between clicks. After the click handler runs, it holds the index of the row
    ''' it highlighted, so the next click can clear that row's marks first.
    ''' </summary>
    Private i As Short

    ''' <summary>
    ''' When -1, cell edits are forwarded to supTGCellChange and click highlighting is skipped.
    ''' </summary>
    Private glfAquivoNovo As Short
    Private glfDropando As Short
    Private glfNumeroArquivoDestino As Short
    Private glfCodigo As Short

    Public WithEvents cboTabela As ISUComboBox
    Public WithEvents cboTipoFormatacao As ISUComboBox
    Public WithEvents txtSeparadorCampo As ISUMask
    Public WithEvents chkNmCamposPrimeiraLinha As ISUCheckBox
    Public WithEvents chkAno4Digitos As ISUCheckBox
    Public WithEvents tgrArquivoIntegracao As ISUGrid
    Public WithEvents tgrTabelaDB As ISUGrid

    ''' <summary>
    ''' Returns the year of glbDtRef, unless the newest dtAnoBase in InstalacaoDirf is not later
    ''' than that year; then it returns that dtAnoBase. For example, a reference year of 2014 with a
    ''' newest base year of 2013 gives 2013, and a newest base year of 2015 gives 2014.
    ''' </summary>
    Private Function funRetornaAnoBaseDIRF() As Short
        Dim clsGeral10 As New clsContainer
        Dim flgAno As Short

        ' 5541 - Ajuste para Ano Calendário, Ano Base e Exercicio DIRF:
        ' inclusão do código para o ano base sempre ser o calendário, salvo
        ' quando a DIRF de um ano já tiver sido gerada
        flgAno = CShort(Val(VB6Methods.Format6(glbDtRef, "yyyy", 0, 0)))
        ' Only the most recent installation row is read, because of the descending order.
        Call CarregaSQL_GPEmpresa("SELECT TOP 1 * FROM InstalacaoDirf ORDER BY dtAnoBase Desc", clsGeral10)
        If Not (clsGeral10.EOF) Then
            ' A base year after the reference year is ignored, so the calendar year stays in
            ' effect.
            If clsGeral10.FieldByName("DtAnoBase").AsInteger <= Year(CDate(glbDtRef)) Then
                flgAno = CShort(clsGeral10.FieldByName("DtAnoBase").AsInteger)
            End If
        End If
        clsGeral10 = Nothing
        funRetornaAnoBaseDIRF = flgAno
        ' 5541 - fim
    End Function

    ''' <summary>
    ''' Next free cdCampo in ComprovanteLaserCampos for formatting 1, table 1, computed as the
    ''' current maximum plus one.
    ''' </summary>
    Private Function funRetornaProximoCdCampo() As Integer
        Dim clsGeral As New clsContainer
        Dim strSQLTecnologia As String
        strSQLTecnologia = "SELECT MAX(cdcampo) AS cdCampo FROM ComprovanteLaserCampos" & " " & _
                            "WHERE cdFormatacao = 1 AND cdTabela = 1"
        funRetornaProximoCdCampo = 0
        Call CarregaSQL_GPEmpresa(strSQLTecnologia, clsGeral)
        funRetornaProximoCdCampo = clsGeral.FieldByName("cdCampo").AsInteger + 1
        clsGeral = Nothing
    End Function

    ''' <summary>
    ''' Same as funRetornaProximoCdCampo, but for ComprovanteLaserOrigem.
    ''' </summary>
    Private Function funRetornaProximoCdCampo_TabelaOrigem() As Integer
        Dim clsGeral As New clsContainer
        Dim strSQLTecnologia As String
        strSQLTecnologia = "SELECT MAX(cdcampo) AS cdCampo FROM ComprovanteLaserOrigem" & " " & _
                            "WHERE cdFormatacao = 1 AND cdTabela = 1"
        funRetornaProximoCdCampo_TabelaOrigem = 0
        Call CarregaSQL_GPEmpresa(strSQLTecnologia, clsGeral)
        funRetornaProximoCdCampo_TabelaOrigem = clsGeral.FieldByName("cdCampo").AsInteger + 1
        clsGeral = Nothing
    End Function

    ''' <summary>
    ''' First column after the last origin field. It takes the row with the highest cdCampo and adds
    ''' its width to its start column.
    ''' </summary>
    Private Function funRetornaProximoNrColuna_TabelaOrigem() As Integer
        Dim clsGeral As New clsContainer
        Dim strSQLTecnologia As String
        strSQLTecnologia = "SELECT TOP 1 * FROM ComprovanteLaserOrigem" & " " & _
                            "WHERE cdFormatacao = 1 AND cdTabela = 1" & " " & _
                            "ORDER BY cdcampo DESC"
        funRetornaProximoNrColuna_TabelaOrigem = 0
        Call CarregaSQL_GPEmpresa(strSQLTecnologia, clsGeral)
        ' For example, nrColuna 100 with nrLargura 14 gives 114. This assumes the highest cdCampo
        ' is also the rightmost field.
        funRetornaProximoNrColuna_TabelaOrigem = clsGeral.FieldByName("nrColuna").AsInteger + clsGeral.FieldByName("nrLargura").AsInteger
        clsGeral = Nothing
    End Function

    ''' <summary>
    ''' Removes obsolete topic rows, then inserts one origin row and one field row per printable
    ''' DIRF subtopic that has no row yet. A subtopic with an existing row is skipped, so repeated
    ''' runs add nothing new. Every statement runs in one transaction.
    ''' </summary>
    Private Sub IncluiNovosTopicosComprovanteLaser2011()
        Dim SQL As String
        Dim clsGeral As clsContainer
        Dim clsGeral10 As clsContainer
        Dim flgCdCampo As Integer
        Dim flgCdCampo_Tabela_Origem As Integer
        Dim flgNrColuna_Tabela_Origem As Short
        Try
            ' Each failing statement below calls supRollback and exits, so the tables are never
            ' left half updated.
            supBeginTrans()

            ' exclusão topicos ano base abaixo de 2013
            SQL = " WHERE "
            ' Matches dsCampo values starting with topico_4 and reads the number between the first
            ' "." and "_=". For example, TOPICO_4.8_=_X parses 8 and is deleted, while
            ' TOPICO_4.7_=_X parses 7 and is kept.
            SQL = SQL & "LEFT(dscampo, LEN('topico_4')) = 'topico_4' "
            SQL = SQL & "and CAST( "
            SQL = SQL & "SUBSTRING(dscampo, "
            SQL = SQL & "          CHARINDEX('.', dscampo,1) + 1, "
            SQL = SQL & "          ((CHARINDEX('_=', dscampo,1) - CHARINDEX('.', dsCampo,1)) -1)) "
            SQL = SQL & " as int) >= 8 "
            ' exclusões abaixo devem ser removidas assim que dado em produção em PI estiver baixo de 2013
            If Not supCreateRecordset("DELETE FROM ComprovanteLaserCampos " & SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adCmdText, glbPlataforma) Then supRollback() : Exit Sub
            If Not supCreateRecordset("DELETE FROM ComprovanteLaserCamposDestino " & SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adCmdText, glbPlataforma) Then supRollback() : Exit Sub
            If Not supCreateRecordset("DELETE FROM ComprovanteLaserOrigem " & SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adCmdText, glbPlataforma) Then supRollback() : Exit Sub
            ' Every topic 6 row is removed, whatever its subtopic.
            SQL = "WHERE  dsCampo LIKE 'TOPICO_6%'"
            If Not supCreateRecordset("DELETE FROM ComprovanteLaserCampos " & SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adCmdText, glbPlataforma) Then supRollback() : Exit Sub
            If Not supCreateRecordset("DELETE FROM ComprovanteLaserCamposDestino " & SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adCmdText, glbPlataforma) Then supRollback() : Exit Sub
            If Not supCreateRecordset("DELETE FROM ComprovanteLaserOrigem " & SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adCmdText, glbPlataforma) Then supRollback() : Exit Sub
            ' fim - exclusão topicos ano base abaixo de 2013

            clsGeral = New clsContainer
            ' Only printed subtopics (cdSubTopico > 0) of topics 3 to 7 are read, for the base
            ' year chosen by funRetornaAnoBaseDIRF.
            Call CarregaSQL_GPEmpresa(String.Format("SELECT cdTopico, cdSubTopico, naTopico
                    FROM DIRFTOPICO
                    WHERE dtAnoBase = {0}
                        AND inImpressao = 'S'
                        AND cdTopico IN (3, 4, 5, 6, 7)
                        AND cdSubTopico > 0
                    ORDER BY cdTopico, cdSubTopico", funRetornaAnoBaseDIRF), clsGeral)

            Do Until clsGeral.EOF

                'tabela origem
                clsGeral10 = New clsContainer
                ' nmCampo joins topic and subtopic with no separator. For example, topic 4,
                ' subtopic 8 gives cdsubtopico48.
                Call CarregaSQL_GPEmpresa(String.Format("SELECT TOP 1 cdcampo
                        FROM ComprovanteLaserOrigem
                        WHERE cdFormatacao = 1
                            AND cdTabela = 1
                            AND nmCampo = ""cdsubtopico{0}{1}""", clsGeral.FieldByName("cdTopico").AsInteger, clsGeral.FieldByName("cdSubTopico").AsInteger), clsGeral10)
                If clsGeral10.EOF Then
                    flgCdCampo_Tabela_Origem = 0
                    ' The next cdCampo is recomputed for each insert, so consecutive inserts in
                    ' this loop get consecutive codes.
                    flgCdCampo_Tabela_Origem = funRetornaProximoCdCampo_TabelaOrigem()
                    ' flgCdCampo keeps the first code assigned here. The first field row inserted
                    ' in the second loop reuses it.
                    If flgCdCampo = 0 Then flgCdCampo = flgCdCampo_Tabela_Origem
                    ' Each new origin field starts where the previous last field ends. With width
                    ' 14, fields starting at 114 and 128 follow one after another.
                    flgNrColuna_Tabela_Origem = CShort(funRetornaProximoNrColuna_TabelaOrigem())
                    ' dsCampo is built as TOPICO_t.s_=_name, with spaces turned into underscores
                    ' and double quotes doubled. For example, topic 3, subtopic 1 named "Valor
                    ' Pago" becomes TOPICO_3.1_=_Valor_Pago, which is the format the delete filter
                    ' above parses. nrCampoIntegracao repeats cdCampo.
                    If Not supCreateRecordset("INSERT INTO ComprovanteLaserOrigem (" & _
                        "cdFormatacao, " & _
                        "cdTabela, " & _
                        "cdCampo, " & _
                        "nmCampo, " & _
                        "dsCampo, " & _
                        "nrColuna, " & _
                        "nrLargura, " & _
                        "TpCampo, " & _
                        "nrCampoIntegracao, " & _
                        "dsConteudo, " & _
                        "dsConteudoInformado, " & _
                        "dsMascara, " & _
                        "sqClassificacao" & _
                        ") VALUES (" & _
                        "1, " & _
                        "1, " & _
                        String.Format("{0}, ", flgCdCampo_Tabela_Origem) & _
                        String.Format("""cdsubtopico{0}{1}"", ", clsGeral.FieldByName("cdTopico").AsInteger, clsGeral.FieldByName("cdSubTopico").AsInteger) & _
                        String.Format("""TOPICO_{0}.{1}_=_{2}"", ", clsGeral.FieldByName("cdTopico").AsInteger, clsGeral.FieldByName("cdSubTopico").AsInteger, Replace(Replace(clsGeral.FieldByName("naTopico").AsString, Space(1), "_"), """", """""")) & _
                        String.Format("{0}, ", flgNrColuna_Tabela_Origem) & _
                        "14, " & _
                        "10, " & _
                        String.Format("{0}, ", flgCdCampo_Tabela_Origem) & _
                        String.Format("""{0}"", ", Space(1)) & _
                        String.Format("""{0}"", ", Space(1)) & _
                        "'###,###,##0.00', " & _
                        "0" & _
                        ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adCmdText, glbPlataforma) Then supRollback() : Exit Sub

                End If
                clsGeral10 = Nothing
                Call clsGeral.MoveNext()
            Loop
            clsGeral = Nothing

            ' The topic list is read again, so the field table gets the same subtopics as the
            ' origin table.
            clsGeral = New clsContainer
            Call CarregaSQL_GPEmpresa(String.Format("SELECT cdTopico, cdSubTopico, naTopico
                    FROM DIRFTOPICO
                    WHERE dtAnoBase = {0}
                        AND inImpressao = 'S'
                        AND cdTopico IN (3, 4, 5, 6, 7)
                        AND cdSubTopico > 0
                    ORDER BY cdTopico, cdSubTopico", funRetornaAnoBaseDIRF), clsGeral)

            Do Until clsGeral.EOF

                clsGeral10 = New clsContainer
                ' Existence is checked in ComprovanteLaserCampos by the same nmCampo key.
                Call CarregaSQL_GPEmpresa(String.Format("SELECT TOP 1 cdcampo
                        FROM ComprovanteLaserCampos
                        WHERE cdFormatacao = 1
                            AND cdTabela = 1
                            AND nmCampo = ""cdsubtopico{0}{1}""", clsGeral.FieldByName("cdTopico").AsInteger, clsGeral.FieldByName("cdSubTopico").AsInteger), clsGeral10)
                If clsGeral10.EOF Then
                    ' Only when no code is carried over from the first loop is a fresh
                    ' MAX(cdcampo)+1 taken from the field table.
                    If flgCdCampo = 0 Then flgCdCampo = funRetornaProximoCdCampo()
                    If Not supCreateRecordset("INSERT INTO ComprovanteLaserCampos (" & _
                        "cdFormatacao, " & _
                        "cdTabela, " & _
                        "cdCampo, " & _
                        "nmCampo, " & _
                        "dsCampo, " & _
                        "nrColuna, " & _
                        "nrLargura, " & _
                        "TpCampo, " & _
                        "nrCampoIntegracao, " & _
                        "dsConteudo, " & _
                        "dsConteudoInformado, " & _
                        "dsMascara, " & _
                        "sqClassificacao" & _
                        ") VALUES (" & _
                        "1, " & _
                        "1, " & _
                        String.Format("{0}, ", flgCdCampo) & _
                        String.Format("""cdsubtopico{0}{1}"", ", clsGeral.FieldByName("cdTopico").AsInteger, clsGeral.FieldByName("cdSubTopico").AsInteger) & _
                        String.Format("""TOPICO_{0}.{1}_=_{2}"", ", clsGeral.FieldByName("cdTopico").AsInteger, clsGeral.FieldByName("cdSubTopico").AsInteger, Replace(Replace(clsGeral.FieldByName("naTopico").AsString, Space(1), "_"), """", """""")) & _
                        "0, " & _
                        "14, " & _
                        "10, " & _
                        String.Format("{0}, ", flgCdCampo) & _
                        String.Format("""{0}"", ", Space(1)) & _
                        String.Format("""{0}"", ", Space(1)) & _
                        "'###,###,##0.00', " & _
                        "0" & _
                        ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adCmdText, glbPlataforma) Then supRollback() : Exit Sub
                    ' Clearing the code after each insert makes the next missing subtopic get a
                    ' fresh code.
                    flgCdCampo = 0
                End If
                clsGeral10 = Nothing
                Call clsGeral.MoveNext()
            Loop
            clsGeral = Nothing

            ' Commits only after both loops succeed.
            supCommitTrans()

        Catch ex As Exception
            ' Any exception undoes the whole seeding and is passed on to the caller.
            supRollback()
            Throw
        End Try

    End Sub


    ''' <summary>
    ''' Leaving the table combo only runs the validation and filled-in checks. Nothing else happens
    ''' after them.
    ''' </summary>
    Public Sub cboTabela_Leave()
        Try

            If Not supValidaCampo(cboTabela) Then Exit Sub

            If Not supCampoPreenchido(cboTabela) Then Exit Sub

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The separator box is cleared every time the type changes. It is enabled only for the first
    ''' entry of the list.
    ''' </summary>
    Public Sub cboTipoFormatacao_Change()
        Try

            txtSeparadorCampo.Clear()
            txtSeparadorCampo.Enabled = False

            If cboTipoFormatacao.ListIndex = 0 Then
                txtSeparadorCampo.Enabled = True
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same as cboTipoFormatacao_Change, so a mouse selection gives the same result.
    ''' </summary>
    Public Sub cboTipoFormatacao_Click()
        Try

            txtSeparadorCampo.Clear()
            txtSeparadorCampo.Enabled = False

            If cboTipoFormatacao.ListIndex = 0 Then
                txtSeparadorCampo.Enabled = True
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' After the combo validates, the first-line field-names option is re-enabled. The second entry
    ''' disables and unchecks it.
    ''' </summary>
    Public Sub cboTipoFormatacao_Leave()
        Try

            If Not supValidaCampo(cboTipoFormatacao) Then Exit Sub

            If Not supCampoPreenchido(cboTipoFormatacao) Then Exit Sub

            chkNmCamposPrimeiraLinha.Enabled = True

            If cboTipoFormatacao.ListIndex = 1 Then
                chkNmCamposPrimeiraLinha.Enabled = False
                chkNmCamposPrimeiraLinha.Value = 0
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Enter toggles the checkbox between 1 and 0.
    ''' </summary>
    Public Sub chkAno4Digitos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            If KeyCode = Keys.Return Then
                chkAno4Digitos.Value = If(chkAno4Digitos.Value = 1, 0, 1)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Enter toggles the checkbox between 1 and 0.
    ''' </summary>
    Public Sub chkNmCamposPrimeiraLinha_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try

            If KeyCode = Keys.Return Then
                chkNmCamposPrimeiraLinha.Value = If(chkNmCamposPrimeiraLinha.Value = 1, 0, 1)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub tgrArquivoIntegracao_CellChange()
        Try

            ' Changes are forwarded only when glfAquivoNovo is -1.
            If glfAquivoNovo <> -1 Then Exit Sub

            Call supTGCellChange(tgrArquivoIntegracao)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub tgrArquivoIntegracao_Click()
        Try

            ' Highlighting is skipped when glfAquivoNovo is -1 and when the second formatting type
            ' is selected.
            If glfAquivoNovo = -1 Then Exit Sub

            If cboTipoFormatacao.ListIndex = 1 Then Exit Sub

            ' i still holds the row highlighted by the previous click. The bound check is needed
            ' because a search with no match leaves i one past UBound.
            If i <= Val(VB6ArrayMethods.UBound6(TabArquivoIntegracao, 1)) AndAlso Trim(TabArquivoIntegracao(i).inAviso2) <> "" Then
                TabArquivoIntegracao(i).inAviso2 = ""
                tgrArquivoIntegracao.Refresh(0)
            End If

            ' The same check clears the previously highlighted tgrTabelaDB row before a new one is
            ' marked.
            If i <= Val(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)) AndAlso Trim(TabTabelaDBArquivo(i).inAviso) <> "" Then
                TabTabelaDBArquivo(i).inAviso = ""
                tgrTabelaDB.ColumnIndex = 1
                tgrTabelaDB.Refresh(0)
            End If

            ' A link of 0 or less means the clicked row points to no field, so nothing is
            ' highlighted.
            If Val(TabArquivoIntegracao(tgrArquivoIntegracao.RowIndex).nrcampoIntegracao2) > 0 Then
                If Val(TabArquivoIntegracao(tgrArquivoIntegracao.RowIndex).nrcampoIntegracao2) <= Val(VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)) Then
                    ' The class-level i is the loop variable. After Exit For it keeps the matched
                    ' index for the next click.
                    For i = 1 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1)
                        If Val(TabTabelaDBArquivo(i).nrCampoIntegracao) = Val(TabArquivoIntegracao(tgrArquivoIntegracao.RowIndex).nrcampoIntegracao2) Then
                            ' Moves the tgrTabelaDB cursor to the linked row and marks it with
                            ' "SIM".
                            tgrTabelaDB.RowIndex = i
                            TabTabelaDBArquivo(tgrTabelaDB.RowIndex).inAviso = "SIM"
                            tgrTabelaDB.ColumnIndex = 1
                            tgrTabelaDB.Refresh(0)
                            Exit For
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
