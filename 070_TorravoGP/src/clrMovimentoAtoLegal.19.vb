' Validates each cell edited in the trgMovimento grid and writes the accepted value, plus the
' values derived from it, into the two-dimensional glfMovimento array, where the first index is a
' field constant and the second is the grid row. The col argument picks the branch. Columns 1 and
' 2 identify the person and contract and fill defaults from header controls and a template row in
' glfNomeTabela2. Columns 4, 6 and 11 check codes through BuscaDescricao lookups. Columns 8, 9 and
' 10 keep the start date, month count and end date consistent, and columns 13 and 14 check the
' legal document's year and number against DocumentoLegal. Cross-column state lives in
' glfcdMatricula, glbCdMatricula and glbSqContrato, and every accepted branch ends by refreshing
' the grid's current row.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoAtoLegal
    Inherits SUControlador


    ''' <summary>
    ''' Value and Cancel are ByRef, so setting Cancel to True after a message reports the failed
    ''' check to the caller, and the column 10 branch also rewrites Value to put back the stored end
    ''' date. Row is used for array access, but the refresh calls and part of the column 8 branch
    ''' use trgMovimento.RowIndex instead.
    ''' </summary>
    Public Sub trgMovimento_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgMovimento.CellValidate

        ' Loop counter for the duplicate scan in column 14, bounded by the row dimension of
        ' glfMovimento.
        Dim IntCont As Short
        Dim StrSql As String
        ' Local recordsets for the column 11 and column 13 queries; snpWk and snpw2 are not
        ' declared here and are shared with other members of the class.
        Dim rclDocLegal As VBLibrary.DAORecordset
        Dim RclWork As VBLibrary.DAORecordset

        Try

            ' When supValidaCampo returns False the handler leaves before any branch runs, and
            ' Cancel keeps whatever value it came in with.
            If Not supValidaCampo(trgMovimento) Then Exit Sub
            Select Case col

                ' An empty matricula is accepted with no lookup on any row but the last; on the
                ' last row the empty branch falls through to the row refresh only.
                Case 1    'Aqui tratar o campo matricula parametro
                    If Value = "" Then

                        ' UBound6 with dimension 2 gives the highest row index of glfMovimento, so
                        ' this is true for every row except the last.
                        If Row < VB6ArrayMethods.UBound6(glfMovimento, 2) Then
                            Cancel = False
                            Exit Sub
                        End If
                    Else
                        ' Re-entering the matricula already stored in the row exits at once and
                        ' leaves all derived fields untouched.
                        If glfMovimento(IntccMovMatricula, Row) = Value Then Exit Sub

                        ' InStr returns the hyphen's position, and any non-zero value counts as
                        ' True.
                        If InStr(Value, "-") Then
                            ' Removes the hyphen that sits just before the check digit, e.g.
                            ' "12345-6" (length 7) gives Mid 1..5 = "12345" plus character 7 =
                            ' "6", so "123456". If the result equals the matricula cached in
                            ' glfcdMatricula, nothing is looked up again.
                            If glfcdMatricula = Mid(Value, 1, VB6Methods.Len6(Value) - 2) + Mid(Value, VB6Methods.Len6(Value), 1) Then
                                Exit Sub
                            Else
                                glfcdMatricula = Mid(Value, 1, VB6Methods.Len6(Value) - 2) + Mid(Value, VB6Methods.Len6(Value), 1)
                            End If
                        Else
                            ' Without a hyphen the raw text is compared to, and then cached in,
                            ' glfcdMatricula.
                            If glfcdMatricula = Value Then Exit Sub
                            glfcdMatricula = Value
                        End If

                        glfNomePessoa = (ProcuraPessoa(glfcdMatricula))

                        ' In occurrence mode, the act type and document type chosen in the header
                        ' controls are copied into the row, but only when their codes are
                        ' positive.
                        If optOcorrencia.Value Then
                            If Val(mskcdTipoAto.Text) > 0 Then
                                glfMovimento(IntccMovcdAto, Row) = CStr(Val(mskcdTipoAto.Text))
                                glfMovimento(IntccMovdsTipoAto, Row) = Trim(mskcdTipoAto.Description)
                            End If
                            If Val(mskcdTipoDocumento.Text) > 0 Then
                                glfMovimento(IntccMovcdDocLegal, Row) = CStr(Val(mskcdTipoDocumento.Text))
                                glfMovimento(IntccMovDsDocLegal, Row) = Trim(mskcdTipoDocumento.Description)
                            End If

                        End If
                        ' The document year defaults to the year of the header start date; CDate
                        ' raises an error if that text is not a date, and the Catch block handles
                        ' it.
                        glfMovimento(IntccMovAnoDocLegal, Row) = Year(CDate(mskDtInicioValidade.FormattedText))

                        If glfNomePessoa <> "" Then    'preenche o array com os nomes de todas as pessoas selecionadas
                            glfMovimento(IntccMovNome, Row) = glfNomePessoa
                            glfMovimento(IntccMovMatricula, Row) = VB6Methods.Format6(glfcdMatricula, "######-#", 0, 0)

                            ' GlbSeq becomes the row's contract sequence until column 2 replaces
                            ' it.
                            glfMovimento(IntccMovSeq, Row) = GlbSeq
                            If glbSqContrato = 0 Then
                                glbCdMatricula = glfcdMatricula
                                ' The start date is kept both in glfDtInicioValidade and in the
                                ' grid array, both formatted as dd/mm/yyyy.
                                glfDtInicioValidade(Row) = VB6Methods.Format6(mskDtInicioValidade.FormattedText, "dd/mm/yyyy", 0, 0)
                                glfMovimento(IntccMovdtInicioValidade, Row) = VB6Methods.Format6(mskDtInicioValidade.FormattedText, "dd/mm/yyyy", 0, 0)
                                ' An end date is set only when the header month count is positive.
                                If Val(msknrOcor.Text) > 0 Then
                                    ' The header end date wins when it holds a valid date.
                                    If VB6Methods.IsDate6(mskDtFinalValidade.FormattedText) Then
                                        glfDtFimValidade(Row) = VB6Methods.Format6(mskDtFinalValidade.FormattedText, "dd/mm/yyyy", 0, 0)
                                        glfMovimento(IntccMovDtFimValidade, Row) = VB6Methods.Format6(mskDtFinalValidade.FormattedText, "dd/mm/yyyy", 0, 0)
                                    Else


                                        ' Otherwise the end is start plus the month count, e.g.
                                        ' 15/03/2024 plus 6 gives 15/09/2024. Unlike column 9, no
                                        ' day is subtracted here.
                                        glfDtFimValidade(Row) = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", Val(msknrOcor.Text), mskDtInicioValidade.FormattedText), "dd/mm/yyyy", 0, 0)
                                        glfMovimento(IntccMovDtFimValidade, Row) = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", Val(msknrOcor.Text), mskDtInicioValidade.FormattedText), "dd/mm/yyyy", 0, 0)

                                    End If
                                    glfMovimento(IntccMovnrOcor, Row) = msknrOcor.Text
                                End If

                                ' The glfNomeTabela2 table name is joined straight into the SQL.
                                ' The row with cdMatricula and sqContrato both 0 for the current
                                ' movement act and effectiveness type supplies default legal
                                ' document data.
                                If glfNomeTabela2 <> "" Then

                                    StrSql = "SELECT * " & vbNewLine & _
                                             "FROM " & glfNomeTabela2 & vbNewLine & _
                                             "WHERE cdMatricula        = 0" & vbNewLine & _
                                             "  AND sqContrato         = 0" & vbNewLine & _
                                             "  AND cdTipoMovimentoAto = " & GlbcdTipoMovimentoAto & vbNewLine & _
                                             "  AND cdTipoEfetividade  = " & GlbcdTipoEfetividade
                                    ' If the recordset cannot be created the handler exits without
                                    ' setting Cancel, and the fields written so far stay in the
                                    ' row.
                                    If Not supCreateRecordset(StrSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWk) Then Exit Sub

                                    ' Only the first returned row is used; with no rows the
                                    ' document fields keep the values they had.
                                    If Not snpWk.EOF Then


                                        ' The description is looked up only for a positive
                                        ' document type code.
                                        glfMovimento(IntccMovcdDocLegal, Row) = snpWk("cdTipoDocumentoLegal").Value
                                        If Val(glfMovimento(IntccMovcdDocLegal, Row)) > 0 Then
                                            glfMovimento(IntccMovDsDocLegal, Row) = BuscaDescricao("TipoDocumentoLegal", snpWk("cdTipoDocumentoLegal").Value, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
                                        End If
                                        glfMovimento(IntccMovAnoDocLegal, Row) = snpWk("dtAnoDocumentoLegal").Value
                                        glfMovimento(IntccMovNumDocLegal, Row) = snpWk("nrDocumentoLegal").Value

                                    End If


                                    ' snpWk is shared, so it is closed here before the
                                    ' BuscaDescricao lookups and before any later branch reuses
                                    ' it.
                                    snpWk.Close()


                                    ' Val of an empty string is 0, so a blank act code is also
                                    ' replaced by the global movement act type and its
                                    ' description.
                                    If Val(glfMovimento(IntccMovcdAto, Row)) = 0 Then
                                        glfMovimento(IntccMovcdAto, Row) = GlbcdTipoMovimentoAto
                                        glfMovimento(IntccMovdsTipoAto, Row) = BuscaDescricao("AtoPessoal", CStr(glfMovimento(IntccMovcdAto, Row)), "CdAtoPessoal", "DsAtoPessoal", "")
                                    End If

                                    If Val(glfMovimento(IntccMovcdSitFun, Row)) = 0 Then
                                        glfMovimento(IntccMovcdSitFun, Row) = GlbcdTipoEfetividade
                                        ' The situation text is built as the uppercased sigla, " /
                                        ' ", then the description, all from TipoEfetividade.
                                        ' Column 6 uses the same format.
                                        glfMovimento(IntccMovdsSitFun, Row) = UCase(BuscaDescricao("TipoEfetividade", glfMovimento(IntccMovcdSitFun, Row), "cdTipoEfetividade", "SGTipoEfetividade", "")) + " / " + BuscaDescricao("TipoEfetividade", glfMovimento(IntccMovcdSitFun, Row), "cdTipoEfetividade", "DsTipoEfetividade", "")
                                    End If
                                End If
                            End If
                            ' These globals are cleared after every found matricula, whether or
                            ' not the defaulting block ran.
                            glbCdMatricula = ""
                            glbSqContrato = 0
                        Else
                            supSMsgBox("Matrícula não cadastrada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If


                    ' Refreshes the grid's current row index, which is not necessarily Row.
                    trgMovimento.Refresh(trgMovimento.RowIndex)


                Case 2

                    If Value <> "" Then

                        If InStr(glfMovimento(IntccMovMatricula, Row), "-") Then
                            glbCdMatricula = Mid(glfMovimento(IntccMovMatricula, Row), 1, VB6Methods.Len6(glfMovimento(IntccMovMatricula, Row)) - 2) + Mid(glfMovimento(IntccMovMatricula, Row), VB6Methods.Len6(glfMovimento(IntccMovMatricula, Row)), 1)
                        Else
                            glbCdMatricula = glfMovimento(IntccMovMatricula, Row)
                        End If
                        ' glfcdMatricula and glbCdMatricula both end up holding the unhyphenated
                        ' matricula.
                        glfcdMatricula = glbCdMatricula

                        ' ProcuraFuncionario returns empty when this matricula and contract pair
                        ' does not exist, and the edit is then rejected.
                        If ProcuraFuncionario(glfcdMatricula, Val(Value)) = "" Then
                            supSMsgBox("Matrícula/Contrato inválido.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            glfMovimento(IntccMovSeq, Row) = Value
                            glbSqContrato = Val(Value)
                            glfDtInicioValidade(Row) = VB6Methods.Format6(mskDtInicioValidade.FormattedText, "dd/mm/yyyy", 0, 0)
                            glfMovimento(IntccMovdtInicioValidade, Row) = VB6Methods.Format6(mskDtInicioValidade.FormattedText, "dd/mm/yyyy", 0, 0)
                            ' Here the end date is always start plus the header month count; the
                            ' header end date is not consulted as it is in column 1.
                            If Val(msknrOcor.Text) > 0 Then
                                glfDtFimValidade(Row) = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", Val(msknrOcor.Text), mskDtInicioValidade.FormattedText), "dd/mm/yyyy", 0, 0)
                                glfMovimento(IntccMovDtFimValidade, Row) = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", Val(msknrOcor.Text), mskDtInicioValidade.FormattedText), "dd/mm/yyyy", 0, 0)
                                glfMovimento(IntccMovnrOcor, Row) = msknrOcor.Text

                            End If
                            If Trim(glfMovimento(IntccMovMatricula, Row)) <> "" Then
                                ' When BuscaMovimento returns False and
                                ' glbDocumentoLegal.ChamaMovimento is set, PreencheDocumentoLegal
                                ' fills the row's document data.
                                If Not BuscaMovimento(glfcdMatricula, glbSqContrato, mskcdTipoAto.Text, mskcdTipoEfetividade.Text, mskcdTipoDocumento.Text, VB6Methods.Format6(mskdtInicioMovto.FormattedText, "dd/mm/yyyy", 0, 0), Row) Then

                                    If glbDocumentoLegal.ChamaMovimento Then

                                        Call PreencheDocumentoLegal(Row)

                                    End If

                                End If
                            End If
                            ' This template lookup runs after BuscaMovimento, so a matching
                            ' template row overwrites the document type, year and number filled
                            ' above.
                            If glfNomeTabela2 <> "" Then

                                StrSql = "SELECT * " & vbNewLine & _
                                         "FROM " & glfNomeTabela2 & vbNewLine & _
                                         "WHERE cdMatricula        = 0" & vbNewLine & _
                                         "  AND sqContrato         = 0" & vbNewLine & _
                                         "  AND cdTipoMovimentoAto = " & GlbcdTipoMovimentoAto & vbNewLine & _
                                         "  AND cdTipoEfetividade  = " & GlbcdTipoEfetividade
                                ' A failed recordset creation exits without setting Cancel and
                                ' without refreshing the row.
                                If Not supCreateRecordset(StrSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWk) Then Exit Sub

                                If Not snpWk.EOF Then


                                    glfMovimento(IntccMovcdDocLegal, Row) = snpWk("cdTipoDocumentoLegal").Value
                                    If Val(glfMovimento(IntccMovcdDocLegal, Row)) > 0 Then
                                        glfMovimento(IntccMovDsDocLegal, Row) = BuscaDescricao("TipoDocumentoLegal", snpWk("cdTipoDocumentoLegal").Value, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
                                    End If
                                    glfMovimento(IntccMovAnoDocLegal, Row) = snpWk("dtAnoDocumentoLegal").Value
                                    glfMovimento(IntccMovNumDocLegal, Row) = snpWk("nrDocumentoLegal").Value

                                End If

                                ' Closing the shared snpWk before the description lookups keeps it
                                ' free for the next use.
                                snpWk.Close()

                                If Val(glfMovimento(IntccMovcdAto, Row)) = 0 Then
                                    glfMovimento(IntccMovcdAto, Row) = GlbcdTipoMovimentoAto
                                    glfMovimento(IntccMovdsTipoAto, Row) = BuscaDescricao("AtoPessoal", CStr(glfMovimento(IntccMovcdAto, Row)), "CdAtoPessoal", "DsAtoPessoal", "")
                                End If

                                If Val(glfMovimento(IntccMovcdSitFun, Row)) = 0 Then
                                    glfMovimento(IntccMovcdSitFun, Row) = GlbcdTipoEfetividade
                                    glfMovimento(IntccMovdsSitFun, Row) = UCase(BuscaDescricao("TipoEfetividade", glfMovimento(IntccMovcdSitFun, Row), "cdTipoEfetividade", "SGTipoEfetividade", "")) + " / " + BuscaDescricao("TipoEfetividade", glfMovimento(IntccMovcdSitFun, Row), "cdTipoEfetividade", "DsTipoEfetividade", "")
                                End If
                            End If
                        End If
                        trgMovimento.Refresh(trgMovimento.RowIndex)
                    Else
                        supSMsgBox("Contrato inválido.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                ' Column 4 is the act type; re-entering the stored code changes nothing.
                Case 4
                    If glfMovimento(IntccMovcdAto, Row) = Value Then Exit Sub
                    ' An empty description means the code is not in AtoPessoal. glbParametro is
                    ' shared and keeps this description afterwards.
                    glbParametro = BuscaDescricao("AtoPessoal", Val(Value), "CdAtoPessoal", "DsAtoPessoal", "")
                    If glbParametro = "" Then
                        supSMsgBox("Tipo do Ato não cadastrado.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    glfMovimento(IntccMovcdAto, Row) = Value
                    glfMovimento(IntccMovdsTipoAto, Row) = glbParametro
                    ' The act's cdTipoMovimentoAto column is stored in the row, from a second
                    ' lookup on the same code.
                    glfMovimento(IntccMovTipoMovimentoAto, Row) = BuscaDescricao("AtoPessoal", Val(Value), "CdAtoPessoal", "cdTipoMovimentoAto", "")
                    trgMovimento.Refresh(trgMovimento.RowIndex)

                ' Column 6 is the effectiveness type; a code of zero or less clears both its code
                ' and its description.
                Case 6

                    If Val(Value) > 0 Then
                        ' This first lookup only checks that the code exists, using its sigla. A
                        ' registered code with an empty sigla is also rejected.
                        glfMovimento(IntccMovdsSitFun, Row) = UCase(BuscaDescricao("TipoEfetividade", Value, "cdTipoEfetividade", "SGTipoEfetividade", ""))
                        If glfMovimento(IntccMovdsSitFun, Row) = "" Then
                            supSMsgBox("Tipo de Efetividade não cadastrado.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        ' The text is rebuilt as "SIGLA / description" before the code itself is
                        ' stored.
                        glfMovimento(IntccMovdsSitFun, Row) = UCase(BuscaDescricao("TipoEfetividade", Value, "cdTipoEfetividade", "SGTipoEfetividade", "")) + " / " + BuscaDescricao("TipoEfetividade", Value, "cdTipoEfetividade", "DsTipoEfetividade", "")
                        glfMovimento(IntccMovcdSitFun, Row) = Value
                    Else
                        glfMovimento(IntccMovcdSitFun, Row) = ""
                        glfMovimento(IntccMovdsSitFun, Row) = ""
                    End If
                    ' A row with no valid start date gets glbDtRef.
                    If Not VB6Methods.IsDate6(glfMovimento(IntccMovdtInicioValidade, Row)) Then
                        glfMovimento(IntccMovdtInicioValidade, Row) = glbDtRef
                    End If
                    ' Val returns a Double, and any non-zero value counts as True here.
                    If Val(glfMovimento(IntccMovcdSitFun, Row)) Then
                        ' The type's inApuracaoINSS flag passes through glfApuracaoAnt into the
                        ' row's IntccMovinApuracaoAnt field.
                        glfApuracaoAnt = BuscaDescricao("TipoEfetividade", Val(glfMovimento(IntccMovcdSitFun, Row)), "CdTipoEfetividade", "inApuracaoINSS", "")
                        glfMovimento(IntccMovinApuracaoAnt, Row) = CStr(glfApuracaoAnt)
                    End If
                    trgMovimento.Refresh(trgMovimento.RowIndex)

                ' Column 8 is the start date.
                Case 8

                    If Not VB6Methods.IsDate6(Value) Or Not VerificarDataValida(Value, False) Then
                        supSMsgBox("Data não pode ser menor que 01/01/1753 (01/01/1752).", vbExclamation)
                        Cancel = True
                        Exit Sub
                    ElseIf Trim(Value) <> "" And Val(Value) > 0 Then
                        If Not VB6Methods.IsDate6(Value) Then
                            supSMsgBox("Data de Início inválida.", MsgBoxStyle.Exclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            ' The start date is compared to the end date only when the row already
                            ' has a valid end date.
                            If VB6Methods.IsDate6(glfMovimento(IntccMovDtFimValidade, Row)) Then
                                If VB6Methods.CDate6(Value) > VB6Methods.CDate6(glfMovimento(IntccMovDtFimValidade, Row)) Then
                                    supSMsgBox("Data de Início não deve ser maior que Data do Fim do Movimento.", MsgBoxStyle.Exclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If

                        End If
                    Else
                        supSMsgBox("Informe a data de início.", MsgBoxStyle.Exclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    If (Val(glfMovimento(IntccMovnrOcor, trgMovimento.RowIndex)) > 0 And Value <> glfMovimento(IntccMovdtInicioValidade, Row)) Then

                        glfMovimento(IntccMovDtFimValidade, trgMovimento.RowIndex) = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", (Val(glfMovimento(IntccMovnrOcor, trgMovimento.RowIndex))) - 1, glfMovimento(IntccMovdtInicioValidade, trgMovimento.RowIndex)), "dd/mm/yyyy", 0, 0)

                    End If
                    glfMovimento(IntccMovdtInicioValidade, Row) = Value

                    ' The document year is filled from the start date only when it is still empty.
                    If glfMovimento(IntccMovAnoDocLegal, Row) = "" Then
                        glfMovimento(IntccMovAnoDocLegal, Row) = Year(CDate(Value))

                    End If


                    trgMovimento.Refresh(trgMovimento.RowIndex)

                ' Column 9 is the month count, called occurrences in the code.
                Case 9

                    If Val(Value) > 0 Then
                        ' When the count changes, the end becomes start plus the months minus one
                        ' day, e.g. 01/01/2024 with 12 gives 01/01/2025, then 31/12/2024. The day
                        ' step stores the DateAdd6 result without formatting it.
                        If Val(Value) > 0 And Value <> glfMovimento(IntccMovnrOcor, Row) Then
                            glfMovimento(IntccMovDtFimValidade, Row) = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", Val(Value), glfMovimento(IntccMovdtInicioValidade, Row)), "dd/mm/yyyy", 0, 0)
                            glfMovimento(IntccMovDtFimValidade, Row) = VB6VariantMethods.DateAdd6("d", -1, glfMovimento(IntccMovDtFimValidade, Row))
                        End If
                        ' An unchanged count still rebuilds the end date the same way if the row
                        ' has no valid end date.
                        If Not VB6Methods.IsDate6(glfMovimento(IntccMovDtFimValidade, Row)) Then
                            glfMovimento(IntccMovDtFimValidade, Row) = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", Val(Value), glfMovimento(IntccMovdtInicioValidade, Row)), "dd/mm/yyyy", 0, 0)
                            glfMovimento(IntccMovDtFimValidade, Row) = VB6VariantMethods.DateAdd6("d", -1, glfMovimento(IntccMovDtFimValidade, Row))
                        End If
                    Else
                        ' A count of zero or less clears the end date.
                        glfMovimento(IntccMovDtFimValidade, Row) = ""
                    End If
                    glfMovimento(IntccMovnrOcor, Row) = Value
                    trgMovimento.Refresh(trgMovimento.RowIndex)


                ' Column 10 is the end date.
                Case 10

                    If Not VB6Methods.IsDate6(Value) Or Not VerificarDataValida(Value, False) Then
                        supSMsgBox("Data não pode ser maior que 31/12/2511 (01/01/2512).", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    If Trim(Value) <> "" And Val(Value) > 0 Then
                        If Not VB6Methods.IsDate6(Value) Then
                            supSMsgBox("Data Fim inválida.", MsgBoxStyle.Exclamation)
                            Cancel = True
                            Value = glfMovimento(IntccMovDtFimValidade, Row)
                            trgMovimento.Refresh(trgMovimento.RowIndex)
                            Exit Sub
                        Else
                            ' An end date before the start date is rejected, Value is set back to
                            ' the stored end date, and the row is redrawn.
                            If VB6Methods.CDate6(Value) < VB6Methods.CDate6(glfMovimento(IntccMovdtInicioValidade, Row)) Then
                                supSMsgBox("Data Fim não pode ser menor que Data de Início.", MsgBoxStyle.Exclamation)
                                Cancel = True
                                Value = glfMovimento(IntccMovDtFimValidade, Row)
                                trgMovimento.Refresh(trgMovimento.RowIndex)
                                Exit Sub
                            End If

                        End If
                    End If

                    glfMovimento(IntccMovDtFimValidade, Row) = Value
                    If VB6Methods.IsDate6(Value) Then
                        ' DateDiff6 with "m" counts month boundaries crossed, so 01/01/2024 to
                        ' 31/12/2024 gives 11. The week arguments do not affect a month interval.
                        glfMovimento(IntccMovnrOcor, Row) = VB6VariantMethods.DateDiff6("m", glfMovimento(IntccMovdtInicioValidade, Row), glfMovimento(IntccMovDtFimValidade, Row), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                    End If
                    trgMovimento.Refresh(trgMovimento.RowIndex)

                ' Column 11 is the legal document type; an empty description means the code is not
                ' registered.
                Case 11 'Aqui tratar o campo documento
                    If Val(Value) > 0 Then
                        'Tipo de Documento Legal
                        glfMovimento(IntccMovDsDocLegal, Row) = BuscaDescricao("TipoDocumentoLegal", Val(Value), "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
                        If glfMovimento(IntccMovDsDocLegal, Row) = "" Then
                            supSMsgBox("Tipo do Documento não cadastrado.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If


                        ' The code is stored before the DocumentoLegal query, so it is kept even
                        ' if that query cannot be created.
                        glfMovimento(IntccMovcdDocLegal, Row) = Value

                        ' Inf Ano e Numero

                        StrSql = "SELECT * " & vbNewLine & _
                                 "FROM DocumentoLegal " & vbNewLine & _
                                 "WHERE CdTipoDocumentoLegal = " & Val(Value)
                        ' On failure the mouse pointer is reset and the handler exits without
                        ' setting Cancel.
                        If Not supCreateRecordset(StrSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rclDocLegal) Then
                            VB6Methods.Screen6.MousePointer = 0
                            Exit Sub
                        End If

                        If Not rclDocLegal.EOF Then
                            ' Year and number are filled in automatically only when exactly one
                            ' document of this type exists.
                            If rclDocLegal.RecordCount = 1 Then
                                glfMovimento(IntccMovAnoDocLegal, Row) = rclDocLegal("dtAnoDocumentoLegal").Value
                                glfMovimento(IntccMovNumDocLegal, Row) = rclDocLegal("nrDocumentoLegal").Value
                            End If
                        End If
                        rclDocLegal.Close()
                    Else
                        ' A code of zero or less clears the type together with its description,
                        ' year and number.
                        glfMovimento(IntccMovcdDocLegal, Row) = ""


                        glfMovimento(IntccMovDsDocLegal, Row) = ""
                        glfMovimento(IntccMovAnoDocLegal, Row) = ""
                        glfMovimento(IntccMovNumDocLegal, Row) = ""

                    End If
                    trgMovimento.Refresh(trgMovimento.RowIndex)

                ' Column 13 is the document year.
                Case 13 'Aqui tratar o campo documendoLegal

                    If Val(Value) > 0 Then
                        ' The year is stored before the check, so it stays in the row even when
                        ' the check below fails.
                        glfMovimento(IntccMovAnoDocLegal, Row) = Value

                        ' Inf Documento legal

                        StrSql = "SELECT * FROM DocumentoLegal  "
                        ' The type filter comes from the header control in occurrence mode and
                        ' from the row otherwise; with no positive code there is no type filter.
                        If optOcorrencia.Value Then

                            If Val(mskcdTipoDocumento.Text) > 0 Then
                                StrSql = StrSql + " WHERE CdTipoDocumentoLegal = " & Val(mskcdTipoDocumento.Text)
                            End If
                        Else
                            If Val(glfMovimento(IntccMovcdDocLegal, Row)) > 0 Then
                                StrSql = StrSql + " WHERE CdTipoDocumentoLegal = " & Val(glfMovimento(IntccMovcdDocLegal, Row))
                            End If

                        End If



                        ' Adds WHERE when no type filter was added, or "and" to chain the year
                        ' condition onto it.
                        If InStr(StrSql, "WHERE") = 0 Then
                            StrSql = StrSql + " WHERE"
                        Else
                            StrSql = StrSql + " and "
                        End If

                        StrSql = StrSql + " DtAnoDocumentoLegal = " & Val(Value)

                        StrSql = StrSql + " order by NrDocumentoLegal desc"

                        If Not supCreateRecordset(StrSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, RclWork) Then
                            VB6Methods.Screen6.MousePointer = 0
                            Exit Sub
                        End If

                        ' Finding no document for this year and type sets Cancel and closes
                        ' RclWork before leaving.
                        If RclWork.EOF Then
                            supSMsgBox("Não foi encontrado Documento Legal para o Ano e Tipo de Documento informados.", vbExclamation)
                            Cancel = True
                            RclWork.Close()
                            Exit Sub
                        Else
                            ' With a single match the year is rewritten from the stored document.
                            If RclWork.RecordCount = 1 Then
                                glfMovimento(IntccMovAnoDocLegal, Row) = RclWork("dtAnoDocumentoLegal").Value

                            End If
                        End If

                        RclWork.Close()
                    Else
                        glfMovimento(IntccMovAnoDocLegal, Row) = ""
                    End If
                    trgMovimento.Refresh(trgMovimento.RowIndex)

                ' Column 14 is the document number.
                Case 14

                    If Val(Value) > 0 Then

                        ' Only the first comma is removed, e.g. "1,234" becomes "1234", and the
                        ' result is checked for being numeric.
                        If InStr(Value, ",") <> 0 Then
                            glfNrDocto = Mid(Value, 1, InStr(Value, ",") - 1) + Mid(Value, InStr(Value, ",") + 1)
                        Else
                            glfNrDocto = Value
                        End If

                        ' A non-numeric number shows a message and exits without setting Cancel or
                        ' storing the value.
                        If Not VB6Methods.IsNumeric6(glfNrDocto) Or Val(Value) = 0 Then
                            supSMsgBox("Documento inválido.", vbExclamation)
                            Exit Sub
                        End If

                        ' The raw value, comma included, is stored and used in the query.
                        glfMovimento(IntccMovNumDocLegal, Row) = Value

                        StrSql = "SELECT * FROM DocumentoLegal "

                        If optOcorrencia.Value Then

                            If Val(mskcdTipoDocumento.Text) > 0 Then
                                StrSql = StrSql + " WHERE CdTipoDocumentoLegal = " & Val(mskcdTipoDocumento.Text)
                            End If
                        Else
                            If Val(glfMovimento(IntccMovcdDocLegal, Row)) > 0 Then
                                StrSql = StrSql + " WHERE CdTipoDocumentoLegal = " & Val(glfMovimento(IntccMovcdDocLegal, Row))
                            End If

                        End If

                        ' As in column 13, starts the WHERE clause or chains onto the type filter.
                        If InStr(StrSql, "WHERE") = 0 Then
                            StrSql = StrSql + " WHERE"
                        Else
                            StrSql = StrSql + " and "
                        End If


                        ' With a positive year in the row, the year condition and a LIKE on the
                        ' number are added, each followed by "and" so the equality below completes
                        ' the clause.
                        If Val(glfMovimento(IntccMovAnoDocLegal, Row)) > 0 Then
                            StrSql = StrSql + " DtAnoDocumentoLegal = " & Val(glfMovimento(IntccMovAnoDocLegal, Row)) & " and NrDocumentoLegal like " & Chr(34) & supDuplicaAspas(glfMovimento(IntccMovNumDocLegal, Row)) & Chr(34) & " and "
                        End If

                        ' The number is wrapped in Chr(34) double quotes and passed through
                        ' supDuplicaAspas first.
                        StrSql = StrSql + " NrDocumentoLegal = " + Chr(34) + supDuplicaAspas(glfMovimento(IntccMovNumDocLegal, Row)) & Chr(34)


                        If Not supCreateRecordset(StrSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpw2) Then
                            VB6Methods.Screen6.MousePointer = 0
                            Exit Sub
                        End If

                        ' An unknown document sets Cancel and closes the shared snpw2.
                        If snpw2.EOF Then
                            supSMsgBox("Documento Legal não cadastrado.", vbExclamation)
                            Cancel = True
                            snpw2.Close()
                            Exit Sub
                        End If

                        ' Compares every other row with this one. In matricula mode the key is
                        ' act, situation, start date, document type, year and number. Otherwise
                        ' matricula and contract sequence replace the act. A match only shows a
                        ' message and the loop keeps going.
                        For IntCont = 1 To VB6ArrayMethods.UBound6(glfMovimento, 2)
                            If optMatricula.Value Then
                                If glfMovimento(IntccMovcdAto, IntCont) = glfMovimento(IntccMovcdAto, Row) And _
                                   glfMovimento(IntccMovcdSitFun, IntCont) = glfMovimento(IntccMovcdSitFun, Row) AndAlso _
                                   VB6Methods.Format6(glfMovimento(IntccMovdtInicioValidade, IntCont), "dd/mm/yyyy", 0, 0) = VB6Methods.Format6(glfMovimento(IntccMovdtInicioValidade, Row), "dd/mm/yyyy", 0, 0) And _
                                   glfMovimento(IntccMovcdDocLegal, IntCont) = glfMovimento(IntccMovcdDocLegal, Row) And _
                                   glfMovimento(IntccMovAnoDocLegal, IntCont) = glfMovimento(IntccMovAnoDocLegal, Row) And _
                                   glfMovimento(IntccMovNumDocLegal, IntCont) = glfMovimento(IntccMovNumDocLegal, Row) And _
                                   glfMovimento(IntccMovNumDocLegal, IntCont) = glfMovimento(IntccMovNumDocLegal, Row) And _
                                   IntCont <> Row Then
                                    supSMsgBox("Lançamento duplicado.", vbExclamation)
                                End If
                            Else
                                If glfMovimento(IntccMovMatricula, IntCont) = glfMovimento(IntccMovMatricula, Row) And _
                                   glfMovimento(IntccMovSeq, IntCont) = glfMovimento(IntccMovSeq, Row) And _
                                   glfMovimento(IntccMovcdSitFun, IntCont) = glfMovimento(IntccMovcdSitFun, Row) AndAlso _
                                   VB6Methods.Format6(glfMovimento(IntccMovdtInicioValidade, IntCont), "dd/mm/yyyy", 0, 0) = VB6Methods.Format6(glfMovimento(IntccMovdtInicioValidade, Row), "dd/mm/yyyy", 0, 0) And _
                                   glfMovimento(IntccMovcdDocLegal, IntCont) = glfMovimento(IntccMovcdDocLegal, Row) And _
                                   glfMovimento(IntccMovAnoDocLegal, IntCont) = glfMovimento(IntccMovAnoDocLegal, Row) And _
                                   glfMovimento(IntccMovNumDocLegal, IntCont) = glfMovimento(IntccMovNumDocLegal, Row) And _
                                   glfMovimento(IntccMovNumDocLegal, IntCont) = glfMovimento(IntccMovNumDocLegal, Row) And _
                                   IntCont <> Row Then
                                    supSMsgBox("Lançamento duplicado.", vbExclamation)
                                End If
                            End If
                        Next

                        ' In occurrence mode the header act and document type override the row
                        ' values after the duplicate check has run.
                        If optOcorrencia.Value Then
                            If (Val(mskcdTipoAto.Text)) > 0 Then
                                glfMovimento(IntccMovcdAto, Row) = CStr(Val(mskcdTipoAto.Text))
                                glfMovimento(IntccMovdsTipoAto, Row) = Trim(mskcdTipoAto.Description)
                            End If
                            If (Val(mskcdTipoDocumento.Text)) > 0 Then
                                glfMovimento(IntccMovcdDocLegal, Row) = CStr(Val(mskcdTipoDocumento.Text))
                                glfMovimento(IntccMovDsDocLegal, Row) = Trim(mskcdTipoDocumento.Description)
                            End If

                        End If

                        ' The document's description, legal basis, issue date, publication date,
                        ' publication type and official gazette are copied from the matched
                        ' record.
                        glfMovimento(IntccMovDsDcLe, Row) = snpw2("DsDocumentoLegal").Value

                        glfMovimento(IntccMovFunLe, Row) = snpw2("CdFundamentacaoLegal").Value
                        glfMovimento(IntccMovDtEmissao, Row) = VB6Methods.Format6(snpw2("DtEmissao").Value, "dd/mm/yyyy", 0, 0)
                        glfMovimento(IntccMovDtPublicao, Row) = VB6Methods.Format6(snpw2("dtPublicacao").Value, "dd/mm/yyyy", 0, 0)
                        glbItemSelect = ""
                        glbItemSelect = BuscaDescricao("TipoPublicacao", snpw2("CdTipoPublicacao").Value, "CdTipoPublicacao", "DsTipoPublicacao", "")
                        ' Stored as "code-description" cut to 20 characters.
                        glfMovimento(IntccMovTiPu, Row) = Mid(snpw2("CdTipoPublicacao").Value & "-" & glbItemSelect, 1, 20)
                        ' Stored as "year/number" from the official gazette fields.
                        glfMovimento(IntccMovOfPu, Row) = snpw2("DtAnoOficial").Value & "/" & snpw2("NrOficial").Value
                        snpw2.Close()

                    Else
                        ' A number of zero or less clears both the year and the number.
                        glfMovimento(IntccMovAnoDocLegal, Row) = ""
                        glfMovimento(IntccMovNumDocLegal, Row) = ""
                    End If
                    trgMovimento.Refresh(trgMovimento.RowIndex)

                ' These columns are accepted with no checks and no refresh.
                Case 3
                Case 5
                Case 7
                Case 12
                Case 24


            End Select

        Catch ex As Exception
            ' Any error is passed through Err to supTrataErro. Cancel stays unchanged, and a
            ' recordset opened in this call is not closed here.
            supTrataErro(Err, Nothing)
        End Try
    End Sub


End Class
