' Saves one nota fiscal row, tied to a subempenho with idEmpenho 1, from the form's fields into
' SC_DocumentoNotaFiscal. GravaNotaFiscal first queries the table by a composite key built from
' the year label, month, empenho number, subempenho sequence, invoice number and unidade gestora
' code, and opens the result into snpDocumentos. No matching row leads to an INSERT, and a match
' leads to an UPDATE that carries the same key in its WHERE clause. The statement text lives in
' the shared glbSQL and runs through supCreateRecordset. Either call failing restores the default
' mouse pointer and calls sugRollback before leaving.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports SULibrary

Partial Public Class frmDocumentosEmpenhoFENRETEC
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Picks insert or update by whether the key already exists. It records the choice in locUpdate
    ''' (2 for insert, 1 for update) and the action text in glbServico, and sets locValorAnterior
    ''' and locValorComprovado, none of which are declared in this method.
    ''' </summary>
    Private Sub GravaNotaFiscal()

        'Nota Fiscal 

        glbSQL = "SELECT * FROM SC_DocumentoNotaFiscal"
        ' The key mixes numeric and text columns. Val turns masked text into a number, so a month
        ' of "03" becomes 3 and an empty field becomes 0. lblAno.Caption goes in unconverted, so
        ' it must already hold a number.
        glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & Me.lblAno.Caption & " And dtMesMovimento = " & Val(mskMes.Text)
        ' Single quotes in the empenho number are doubled, so a value like 12'A is sent as '12''A'
        ' and does not end the literal early.
        glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
        glbSQL = glbSQL & " AND idEmpenho = 1 AND nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
        glbSQL = glbSQL & " AND nrNotaFiscal = '" & Replace(txtnrNota.Text, "'", "''") & "'"
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

        ' The lookup is opened as a dynaset into snpDocumentos so the matched row can be read
        ' later on the update path.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, dbOpenDynaset,
            glbPlataforma, snpDocumentos) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            sugRollback()
            Exit Sub
        End If

        ' EOF right after opening means no row matches the full key, so a new row is inserted.
        If snpDocumentos.EOF Then

            locUpdate = 2

            glbSQL = "INSERT INTO SC_DocumentoNotaFiscal ("

            glbSQL = glbSQL & "dtMesMovimento, "
            glbSQL = glbSQL & "dtAnoEmpenho, "
            glbSQL = glbSQL & "nrEmpenho, "
            glbSQL = glbSQL & "nrSequenciaSubempenho, "
            glbSQL = glbSQL & "idEmpenho, "
            glbSQL = glbSQL & "nrNotaFiscal, "
            glbSQL = glbSQL & "cdUnidadeGestora, "
            glbSQL = glbSQL & "nrSerieNotaFiscal, "
            glbSQL = glbSQL & "nrSubserieNotaFiscal, "
            glbSQL = glbSQL & "cdFornecedor, "
            glbSQL = glbSQL & "idTipoJuridico, "
            glbSQL = glbSQL & "nrCGCCPF, "
            glbSQL = glbSQL & "vlTotal, "
            glbSQL = glbSQL & "dsNotaFiscal, "
            glbSQL = glbSQL & "dtEmissao, "
            glbSQL = glbSQL & "vlComprometido, "
            glbSQL = glbSQL & "nmRazaoSocial, "
            glbSQL = glbSQL & "dtPagamento, "
            glbSQL = glbSQL & "dtLiquidacao, "
            glbSQL = glbSQL & "dtExigibilidade, "
            glbSQL = glbSQL & "dtJustificativa) "

            glbSQL = glbSQL & "VALUES ("

            glbSQL = glbSQL & Val(mskMes.Text)
            glbSQL = glbSQL & ", " & Me.lblAno.Caption
            glbSQL = glbSQL & ", """ & supDuplicaAspas(mskEmpenho.Text) & """"
            glbSQL = glbSQL & ", " & Val(mskSubEmpenho.Text)
            glbSQL = glbSQL & ", " & 1 'Tipo Empenho RP
            glbSQL = glbSQL & ", """ & supDuplicaAspas(txtnrNota.Text) & """"
            glbSQL = glbSQL & ", " & Val(mskcdUG.Text)
            ' Empty series, subseries and description are stored as a single space rather than an
            ' empty string. Text values here are wrapped in double quotes, unlike the
            ' single-quoted key values in the WHERE clauses.
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(txtSerieNota.Text = "", " ", txtSerieNota.Text)) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(txtSubserieNota.Text = "", " ", txtSubserieNota.Text)) & """"
            ' A blank supplier code becomes 0 explicitly. Val("") would also give 0.
            glbSQL = glbSQL & ", " & If(mskCredorNota.Text = "", 0, Val(mskCredorNota.Text))
            glbSQL = glbSQL & ", " & Val(mskTipoCredorNota.Text)
            glbSQL = glbSQL & ", " & Val(mskCgcNota.Text)
            ' Money values pass through supConverteNumeroFormatoAmericano before going into the
            ' statement. The total has no empty-field default, unlike vlComprometido.
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtValorNota.Text)
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(txtDescricaoNota.Text = "", " ", txtDescricaoNota.Text)) & """"
            ' Dates are reformatted to MM/DD/YYYY and wrapped in # signs as date literals. Emissão
            ' and pagamento have no empty check, unlike justificativa.
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDataNota.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", " & If(txtvlComprometidoNota.Text = "", 0, supConverteNumeroFormatoAmericano(txtvlComprometidoNota.Text))
            glbSQL = glbSQL & ", """ & supDuplicaAspas(txtRazaoNota.Text) & """"
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDtComprovacaoNota.Text, "MM/DD/YYYY", 0, 0) & "#" 'Pagamento

            ' Liquidação and exigibilidade dates are stored only when the global movement date
            ' falls before 2001. From 2001 on, both columns are written as Null whatever the form
            ' holds.
            If Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDtLiquidacaoNota.Text, "MM/DD/YYYY", 0, 0) & "#" 'Liquidação
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDtExigibilidadeNota.Text, "MM/DD/YYYY", 0, 0) & "#" 'Exigibilidade
            Else
                glbSQL = glbSQL & ", Null" 'Liquidação
                glbSQL = glbSQL & ", Null" 'Exigibilidade
            End If

            ' An empty justificativa field yields Null instead of a formatted empty date.
            If mskDtJustificativaNota.Text = "" Then
                glbSQL = glbSQL & ", Null" 'Justificativa
            Else
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDtJustificativaNota.Text, "MM/DD/YYYY", 0, 0) & "#" 'Justificativa
            End If

            glbSQL = glbSQL & ")"

            glbServico = "Inclusão: N.F. " & Trim(txtnrNota.Text)

        Else

            ' The SET list mirrors the INSERT columns minus the key columns, which stay unchanged
            ' and are matched in the WHERE clause.
            locUpdate = 1

            glbSQL = "UPDATE SC_DocumentoNotaFiscal SET "

            glbSQL = glbSQL & "nrSerieNotaFiscal = """ & supDuplicaAspas(If(txtSerieNota.Text = "", " ", txtSerieNota.Text)) & """"
            glbSQL = glbSQL & ", nrSubserieNotaFiscal = """ & supDuplicaAspas(If(txtSubserieNota.Text = "", " ", txtSubserieNota.Text)) & """"
            glbSQL = glbSQL & ", cdFornecedor = " & If(mskCredorNota.Text = "", 0, Val(mskCredorNota.Text))
            glbSQL = glbSQL & ", idTipoJuridico = " & Val(mskTipoCredorNota.Text)
            glbSQL = glbSQL & ", nrCGCCPF = " & Val(mskCgcNota.Text)
            glbSQL = glbSQL & ", vlTotal = " & supConverteNumeroFormatoAmericano(txtValorNota.Text)
            glbSQL = glbSQL & ", dsNotaFiscal = """ & supDuplicaAspas(If(txtDescricaoNota.Text = "", " ", txtDescricaoNota.Text)) & """"
            glbSQL = glbSQL & ", dtEmissao = #" & VB6Methods.Format6(mskDataNota.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", vlComprometido = " & If(txtvlComprometidoNota.Text = "", 0, supConverteNumeroFormatoAmericano(txtvlComprometidoNota.Text))
            glbSQL = glbSQL & ", nmRazaoSocial = """ & supDuplicaAspas(txtRazaoNota.Text) & """"
            glbSQL = glbSQL & ", dtPagamento = #" & VB6Methods.Format6(mskDtComprovacaoNota.Text, "MM/DD/YYYY", 0, 0) & "#" 'Pagamento

            If Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
                glbSQL = glbSQL & ", dtLiquidacao = #" & VB6Methods.Format6(mskDtLiquidacaoNota.Text, "MM/DD/YYYY", 0, 0) & "#" 'Liquidação
                glbSQL = glbSQL & ", dtExigibilidade = #" & VB6Methods.Format6(mskDtExigibilidadeNota.Text, "MM/DD/YYYY", 0, 0) & "#" 'Exigibilidade
            Else
                glbSQL = glbSQL & ", dtLiquidacao = Null" 'Liquidação
                glbSQL = glbSQL & ", dtExigibilidade = Null" 'Exigibilidade
            End If

            If mskDtJustificativaNota.Text = "" Then
                glbSQL = glbSQL & ", dtJustificativa = Null" 'Justificativa
            Else
                glbSQL = glbSQL & ", dtJustificativa = #" & VB6Methods.Format6(mskDtJustificativaNota.Text, "MM/DD/YYYY", 0, 0) & "#" 'Justificativa
            End If

            ' Repeats the lookup's key conditions so the update targets the same rows the first
            ' query matched.
            glbSQL = glbSQL & " Where dtAnoEmpenho = " & Me.lblAno.Caption & " And dtMesMovimento = " & Val(mskMes.Text)
            glbSQL = glbSQL & " And nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
            glbSQL = glbSQL & " And idEmpenho = 1 AND nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
            glbSQL = glbSQL & " And nrNotaFiscal = '" & Replace(txtnrNota.Text, "'", "''") & "'"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

            ' The committed value is read from the looked-up row before the UPDATE runs, so it
            ' holds the prior amount.
            locValorAnterior = snpDocumentos("vlComprometido").Value

            glbServico = "Alteração: N.F. " & Trim(txtnrNota.Text)

        End If

        ' An empty commitment field gives 0. Otherwise the raw text is assigned, without the
        ' conversion used for the SQL.
        locValorComprovado = If(txtvlComprometidoNota.Text = "", 0, Me.txtvlComprometidoNota.Text)

        ' Runs the built INSERT or UPDATE with no recordset argument. A failure here triggers the
        ' same pointer reset and rollback as the lookup.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, dbOpenSnapshot,
            glbPlataforma) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            sugRollback()
            Exit Sub
        End If

        ' Closes the lookup recordset. This line is reached only when both calls returned success.
        snpDocumentos.Close()

    End Sub

End Class
