' Saves the Diaria and Diversos document records that belong to a commitment, and both routines
' follow the same path. Each looks the row up by its key fields, builds an INSERT or an UPDATE
' statement in glbSQL, runs it through supCreateRecordset, and then refreshes the commitment
' totals with buscaValoresEmpenho. They share form-level state: locUpdate holds 2 for an insert
' and 1 for an update, glbServico holds a label naming the operation and the record, and
' locValorAnterior and locValorComprovado hold the old and new amounts. The lookup has to come
' first because the update branch reads the found row from snpDocumentos.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDocumentosEmpenhoTCERJ
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Inserts or updates the RJ_DocumentoDiarias row whose key is the year, commitment,
    ''' sub-commitment, registration number, unit code and payment date currently shown in the form.
    ''' </summary>
    Private Sub GravaDiaria()

        Dim locOK As Boolean

        ' The payment date goes to the lookup as MM/DD/YYYY, the same format the WHERE clause
        ' below uses, so the lookup and the update match the same row.
        locOK = buscaDocDiaria(mskAno.Text, mskEmpenho.Text, Val(mskSubEmpenho.Text), CStr(txtMatriculaDiaria.Text), CInt(Val(mskcdUG.Text)), VB6Methods.Format6(mskDtPagamentoDiaria.Text, "MM/DD/YYYY", 0, 0))

        If Not locOK Then
            ' locUpdate = 2 marks an insert for code that runs after this routine. The else branch
            ' sets 1 for an update.
            locUpdate = 2
            glbSQL = "INSERT INTO RJ_DocumentoDiarias ("

            glbSQL = glbSQL & "dtMesMovimento, "
            glbSQL = glbSQL & "dtAnoEmpenho, "
            glbSQL = glbSQL & "nrEmpenho, "
            glbSQL = glbSQL & "nrSequenciaSubempenho, "
            glbSQL = glbSQL & "idEmpenho, "
            glbSQL = glbSQL & "NrMatricula, "
            glbSQL = glbSQL & "cdUnidadeGestora, "
            glbSQL = glbSQL & "cdFornecedor, "
            glbSQL = glbSQL & "vlTotal, "
            glbSQL = glbSQL & "dsObjetivo, "
            glbSQL = glbSQL & "dtPagamento, "
            glbSQL = glbSQL & "dtSaida, "
            glbSQL = glbSQL & "dtRetorno, "
            glbSQL = glbSQL & "hsSaida, "
            glbSQL = glbSQL & "hsRetorno, "
            glbSQL = glbSQL & "nmFuncionario, "
            glbSQL = glbSQL & "dsDestinoViagem, "
            glbSQL = glbSQL & "nrDiarias, "
            glbSQL = glbSQL & "VALIDO) "

            glbSQL = glbSQL & "VALUES ("

            ' Values follow the column list above in the same order. Val turns empty or
            ' non-numeric text into 0, so a blank month or unit code is stored as 0.
            glbSQL = glbSQL & Val(mskMes.Text)
            glbSQL = glbSQL & ", " & Val(mskAno.Text)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(mskEmpenho.Text) & Chr(34)
            glbSQL = glbSQL & ", " & Val(mskSubEmpenho.Text)
            ' idEmpenho is always written as 1, and the UPDATE WHERE clause also filters on
            ' idEmpenho = 1.
            glbSQL = glbSQL & ", " & 1
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtMatriculaDiaria.Text) & Chr(34)
            glbSQL = glbSQL & ", " & Val(mskcdUG.Text)
            glbSQL = glbSQL & ", " & Val(mskCredorDiaria.Text)
            ' Monetary and quantity text goes through supConverteNumeroFormatoAmericano before it
            ' is placed unquoted into the SQL text.
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtValorDiaria.Text)
            ' An empty description is replaced by a single space before quoting, so dsObjetivo
            ' never receives an empty string.
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(txtDescricaoDiaria.Text = "", " ", txtDescricaoDiaria.Text)) & Chr(34)
            ' Dates are reformatted to MM/DD/YYYY and wrapped in # delimiters, which is the
            ' date-literal syntax of the SQL dialect used here.
            glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(mskDtPagamentoDiaria.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(mskDtSaidaDiaria.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(mskDtChegadaDiaria.Text, "MM/DD/YYYY", 0, 0) & "#"
            ' The time is read as characters 1–2 and 4–5, so "08:30" becomes "0830" and Val gives
            ' 830. Text shorter than five characters yields a partial number or 0.
            glbSQL = glbSQL & ", " & Val(Mid(txtHrSaidaDiaria.Text, 1, 2) & Mid(txtHrSaidaDiaria.Text, 4, 2))
            glbSQL = glbSQL & ", " & Val(Mid(txtHrChegadaDiaria.Text, 1, 2) & Mid(txtHrChegadaDiaria.Text, 4, 2))
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtRazaoDiaria.Text) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtDestinoDiaria.Text) & Chr(34)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(mskQuantidadeDiaria.Text)
            ' Concatenating the Boolean inserts the literal text True into the statement.
            glbSQL = glbSQL & ", " & True
            glbSQL = glbSQL & ")"

            glbServico = "Inclusão: Diaria " & Trim(txtMatriculaDiaria.Text)
        Else
            locUpdate = 1
            ' Only the descriptive columns are rewritten. The key columns appear only in the WHERE
            ' clause, so a changed key would not move the row.
            glbSQL = "UPDATE RJ_DocumentoDiarias SET "

            glbSQL = glbSQL & "cdFornecedor = " & Val(mskCredorDiaria.Text)
            glbSQL = glbSQL & ", vlTotal = " & supConverteNumeroFormatoAmericano(txtValorDiaria.Text)
            glbSQL = glbSQL & ", dsObjetivo = " & Chr(34) & supDuplicaAspas(If(txtDescricaoDiaria.Text = "", " ", txtDescricaoDiaria.Text)) & Chr(34)
            glbSQL = glbSQL & ", dtSaida = " & "#" & VB6Methods.Format6(mskDtSaidaDiaria.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", dtRetorno = " & "#" & VB6Methods.Format6(mskDtChegadaDiaria.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", hsSaida = " & Val(Mid(txtHrSaidaDiaria.Text, 1, 2) & Mid(txtHrSaidaDiaria.Text, 4, 2))
            glbSQL = glbSQL & ", hsRetorno = " & Val(Mid(txtHrChegadaDiaria.Text, 1, 2) & Mid(txtHrChegadaDiaria.Text, 4, 2))
            glbSQL = glbSQL & ", nmFuncionario = " & Chr(34) & supDuplicaAspas(txtRazaoDiaria.Text) & Chr(34)
            glbSQL = glbSQL & ", dsDestinoViagem = " & Chr(34) & supDuplicaAspas(txtDestinoDiaria.Text) & Chr(34)
            glbSQL = glbSQL & ", nrDiarias = " & supConverteNumeroFormatoAmericano(mskQuantidadeDiaria.Text)
            glbSQL = glbSQL & ", VALIDO = " & True

            glbSQL = glbSQL & " Where dtAnoEmpenho = " & Val(mskAno.Text)
            glbSQL = glbSQL & " And dtPagamento = " & "#" & VB6Methods.Format6(mskDtPagamentoDiaria.Text, "MM/DD/YYYY", 0, 0) & "#"
            ' Here the strings use single quotes, and Replace doubles each apostrophe, so O'Neil
            ' becomes 'O''Neil'.
            glbSQL = glbSQL & " And nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
            glbSQL = glbSQL & " And idEmpenho = 1 AND nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
            glbSQL = glbSQL & " And nrMatricula = '" & Replace(txtMatriculaDiaria.Text, "'", "''") & "'"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

            ' The previous amount counts only when the stored row is VALIDO. Otherwise it is 0.
            ' This relies on the lookup having left snpDocumentos on the found row.
            locValorAnterior = CType(If(snpDocumentos("VALIDO").Value, snpDocumentos("vlTotal").Value, 0), Decimal)

            glbServico = "Alteração: Diaria " & Trim(txtMatriculaDiaria.Text)
        End If

        ' An empty value box gives 0. Any other text is converted to Decimal with the current
        ' culture's number rules.
        locValorComprovado = CType(If(Me.txtValorDiaria.Text = "", 0, Me.txtValorDiaria.Text), Decimal)

        ' If the statement fails, the mouse pointer is reset, sugRollback runs, and the routine
        ' leaves before the totals are refreshed.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            sugRollback()
            Exit Sub
        End If

        ' Recomputes the commitment values for the same commitment, sub-commitment, year and unit
        ' code after the write.
        Call buscaValoresEmpenho(mskEmpenho.Text, CInt(Val(mskSubEmpenho.Text)), CInt(Val(mskAno.Text)), CInt(Val(mskcdUG.Text)))
        ' Closes the recordset opened by the lookup and read in the update branch.
        snpDocumentos.Close()

    End Sub

    ''' <summary>
    ''' Same insert-or-update flow as GravaDiaria, applied to RJ_DocumentoDiversos and keyed by
    ''' document number instead of registration number.
    ''' </summary>
    Private Sub GravaDiversos()

        Dim locOK As Boolean

        ' The key is the year, commitment, sub-commitment, document number, unit code and payment
        ' date formatted as MM/DD/YYYY.
        locOK = buscaDocDiversos(mskAno.Text, mskEmpenho.Text, Val(mskSubEmpenho.Text), CStr(txtDocumento.Text), CInt(Val(mskcdUG.Text)), VB6Methods.Format6(mskDtPagamentoDoc.Text, "MM/DD/YYYY", 0, 0))

        If Not locOK Then
            locUpdate = 2
            glbSQL = "INSERT INTO RJ_DocumentoDiversos ("

            glbSQL = glbSQL & "dtMesMovimento, "
            glbSQL = glbSQL & "dtAnoEmpenho, "
            glbSQL = glbSQL & "nrEmpenho, "
            glbSQL = glbSQL & "nrSequenciaSubempenho, "
            glbSQL = glbSQL & "idEmpenho, "
            glbSQL = glbSQL & "nrDocumento, "
            glbSQL = glbSQL & "cdUnidadeGestora, "
            glbSQL = glbSQL & "cdFornecedor, "
            glbSQL = glbSQL & "nrCGCCPF, "
            glbSQL = glbSQL & "nmFornecedor, "
            glbSQL = glbSQL & "vlTotal, "
            glbSQL = glbSQL & "idTipoEmitente, "
            glbSQL = glbSQL & "dsDocumento, "
            glbSQL = glbSQL & "nMDocumento, "
            glbSQL = glbSQL & "dtEmissao, "
            glbSQL = glbSQL & "dtPagamento, "
            glbSQL = glbSQL & "VALIDO) "

            glbSQL = glbSQL & "VALUES ("

            glbSQL = glbSQL & Val(mskMes.Text)
            glbSQL = glbSQL & ", " & Val(mskAno.Text)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(mskEmpenho.Text) & Chr(34)
            glbSQL = glbSQL & ", " & Val(mskSubEmpenho.Text)
            glbSQL = glbSQL & ", " & 1
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtDocumento.Text) & Chr(34)
            glbSQL = glbSQL & ", " & Val(mskcdUG.Text)
            glbSQL = glbSQL & ", " & Val(mskCredorDoc.Text)
            glbSQL = glbSQL & ", " & Val(mskCgcDoc.Text)
            ' Only the first 30 characters of the supplier name are stored, both here and in the
            ' UPDATE.
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Strings.Left(txtRazaoDoc.Text, 30)) & Chr(34)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtValorDoc.Text)
            ' The issuer type is stored as a number taken from mskTipoCredorDoc. Blank text
            ' becomes 0.
            glbSQL = glbSQL & ", " & Val(mskTipoCredorDoc.Text)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(If(txtDescricaoDoc.Text = "", " ", txtDescricaoDoc.Text)) & Chr(34)
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(txtNomeDoc.Text) & Chr(34)
            glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(mskDataDoc.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(mskDtPagamentoDoc.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", " & True
            glbSQL = glbSQL & ")"

            glbServico = "Inclusão: Diversos " & Trim(txtDocumento.Text)
        Else
            locUpdate = 1
            glbSQL = "UPDATE RJ_DocumentoDiversos SET "

            glbSQL = glbSQL & "cdFornecedor = " & Val(mskCredorDoc.Text)
            glbSQL = glbSQL & ", nrCGCCPF = " & Val(mskCgcDoc.Text)
            glbSQL = glbSQL & ", nmFornecedor = " & Chr(34) & supDuplicaAspas(Strings.Left(txtRazaoDoc.Text, 30)) & Chr(34)
            glbSQL = glbSQL & ", vlTotal = " & supConverteNumeroFormatoAmericano(txtValorDoc.Text)
            glbSQL = glbSQL & ", idTipoEmitente = " & Val(mskTipoCredorDoc.Text)
            glbSQL = glbSQL & ", dsDocumento = " & Chr(34) & supDuplicaAspas(If(txtDescricaoDoc.Text = "", " ", txtDescricaoDoc.Text)) & Chr(34)
            glbSQL = glbSQL & ", nMDocumento = " & Chr(34) & supDuplicaAspas(txtNomeDoc.Text) & Chr(34)
            ' dtEmissao can change on update, but dtPagamento is part of the key and appears only
            ' in the WHERE clause.
            glbSQL = glbSQL & ", dtEmissao = " & "#" & VB6Methods.Format6(mskDataDoc.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", VALIDO = " & True

            glbSQL = glbSQL & " Where dtAnoEmpenho = " & Val(mskAno.Text)
            glbSQL = glbSQL & " And dtPagamento = " & "#" & VB6Methods.Format6(mskDtPagamentoDoc.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & " And nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
            glbSQL = glbSQL & " And idEmpenho = 1 AND nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
            glbSQL = glbSQL & " And nrDocumento = '" & Replace(txtDocumento.Text, "'", "''") & "'"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

            ' As in GravaDiaria, an earlier row that is not VALIDO contributes 0 to the previous
            ' amount.
            locValorAnterior = CType(If(snpDocumentos("VALIDO").Value, snpDocumentos("vlTotal").Value, 0), Decimal)

            glbServico = "Alteração: Diversos " & Trim(txtDocumento.Text)
        End If

        ' Unlike GravaDiaria, the text is assigned without a blank check and relies on implicit
        ' conversion to the field's type.
        locValorComprovado = txtValorDoc.Text

        ' A failed write resets the pointer, calls sugRollback and returns without refreshing
        ' totals or closing snpDocumentos.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.adLockOptimistic, glbPlataforma) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            sugRollback()
            Exit Sub
        End If

        ' Refreshes the commitment totals after a successful write, then releases the lookup
        ' recordset.
        Call buscaValoresEmpenho(mskEmpenho.Text, CInt(Val(mskSubEmpenho.Text)), CInt(Val(mskAno.Text)), CInt(Val(mskcdUG.Text)))
        snpDocumentos.Close()

    End Sub

End Class
