' Saves a commitment's supporting documents into one of two tables: SC_DocumentoDiversos for
' miscellaneous documents (GravaDiversos) and SC_DocumentoFolhaPagto for payroll (GravaFolha).
' Each routine looks up the row for the screen's key and opens it as a snapshot in snpDocumentos.
' It then builds an INSERT when no row is found, or an UPDATE when one is, in the shared glbSQL,
' and executes it. Both routines leave locUpdate, locValorAnterior, locValorComprovado and
' glbServico set. The movement year in glbDtMovimento decides whether the committed value or the
' total is used. On any failed query, both routines reset the mouse pointer, call sugRollback and
' exit.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Partial Public Class frmDocumentosEmpenhoFENRETEC
    Inherits SUControls.SUForm

#Region "lentidão empenho FENRETEC GRUPO 1 GRUPO 2"

    '**************************************************************************************
    '* Procedure: GravaDiversos                                                           *
    '* Objetivo.: Procedimento de gravação da tela de Diversos                            *
    '**************************************************************************************
    Private Sub GravaDiversos()
        ' The key is the year, month, commitment number, sub-sequence, idEmpenho fixed at 1,
        ' document number and management unit. lblAno.Caption is inserted as it stands, while
        ' numeric fields go through Val, so mskMes "03" becomes 3 and non-numeric text becomes 0.
        ' Text keys have single quotes doubled.
        glbSQL = "SELECT * FROM SC_DocumentoDiversos"
        glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & lblAno.Caption
        glbSQL = glbSQL & " AND dtMesMovimento = " & CStr(Val(mskMes.Text))
        glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
        glbSQL = glbSQL & " AND idEmpenho = 1 AND nrSequenciaSubempenho = " & CStr(Val(mskSubEmpenho.Text))
        glbSQL = glbSQL & " AND nrDocumento = '" & Replace(txtDocumento.Text, "'", "''") & "'"
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & CStr(Val(mskcdUG.Text))

        ' Opens the lookup as a snapshot into the form-level snpDocumentos. The update branch
        ' later reads the previous value from this row, so it must stay open until the final
        ' Close.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.iSnapShot, glbPlataforma, snpDocumentos) Then
            VisualBasic6_Support.Screen6.MousePointer = 0
            sugRollback()
            Exit Sub
        End If

        ' No matching row means a new document: locUpdate 2 marks an insert and 1 marks an update.
        If snpDocumentos.EOF Then
            locUpdate = 2
            glbSQL = "INSERT INTO SC_DocumentoDiversos ("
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
            glbSQL = glbSQL & "vlComprometido, "
            glbSQL = glbSQL & "nMDocumento, "
            glbSQL = glbSQL & "dtEmissao, "
            glbSQL = glbSQL & "dtPagamento, "
            glbSQL = glbSQL & "dtLiquidacao, "
            glbSQL = glbSQL & "dtExigibilidade, "
            glbSQL = glbSQL & "dtJustificativa) "
            glbSQL = glbSQL & "VALUES ("
            ' The values must follow the column list order exactly. Text values here are written
            ' in double quotes through supDuplicaAspas, unlike the single-quoted, Replace-escaped
            ' keys in the WHERE clauses.
            glbSQL = glbSQL & CStr(Val(mskMes.Text))
            glbSQL = glbSQL & ", " & lblAno.Caption
            glbSQL = glbSQL & ", """ & supDuplicaAspas(mskEmpenho.Text) & """"
            glbSQL = glbSQL & ", " & CStr(Val(mskSubEmpenho.Text))
            glbSQL = glbSQL & ", " & CStr(1)
            glbSQL = glbSQL & ", """ & supDuplicaAspas(txtDocumento.Text) & """"
            glbSQL = glbSQL & ", " & CStr(Val(mskcdUG.Text))
            glbSQL = glbSQL & ", " & CStr(Val(mskCredorDoc.Text))
            glbSQL = glbSQL & ", " & CStr(Val(mskCgcDoc.Text))
            ' The supplier name is cut to its first 30 characters before quoting.
            glbSQL = glbSQL & ", """ & supDuplicaAspas(Strings.Left(txtRazaoDoc.Text, 30)) & """"
            ' The typed amount goes through supConverteNumeroFormatoAmericano before being
            ' embedded as a numeric literal. The same helper is used for every money value in both
            ' routines.
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtValorDoc.Text)
            glbSQL = glbSQL & ", " & CStr(Val(mskTipoCredorDoc.Text))
            ' An empty description is stored as a single space, not an empty string.
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(txtDescricaoDoc.Text = "", " ", txtDescricaoDoc.Text)) & """"
            ' For movement years before 2001, the typed committed value is stored, or 0 when the
            ' field is empty. From 2001 on, 0 is always stored.
            If Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
                glbSQL = glbSQL & ", " & If(txtvlComprometidoDoc.Text = "", 0, supConverteNumeroFormatoAmericano(txtvlComprometidoDoc.Text))
            Else
                glbSQL = glbSQL & ", " & CStr(0)
            End If
            glbSQL = glbSQL & ", """ & supDuplicaAspas(txtNomeDoc.Text) & """"
            ' Dates are written month/day/year between # signs, the date literal form of
            ' Jet/Access SQL.
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDataDoc.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDtComprovacaoDoc.Text, "MM/DD/YYYY", 0, 0) & "#"
            If Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
                ' Liquidation and due dates are filled only for years before 2001. Otherwise the
                ' insert stores Null for both.
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDtLiquidacaoDoc.Text, "MM/DD/YYYY", 0, 0) & "#"
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDtExigibilidadeDoc.Text, "MM/DD/YYYY", 0, 0) & "#"
            Else
                glbSQL = glbSQL & ", " & "Null"
                glbSQL = glbSQL & ", " & "Null"
            End If
            ' The justification date is optional: an empty field becomes Null instead of a date
            ' literal.
            If mskDtJustificativaDoc.Text = "" Then
                glbSQL = glbSQL & ", " & "Null"
            Else
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDtJustificativaDoc.Text, "MM/DD/YYYY", 0, 0) & "#"
            End If
            glbSQL = glbSQL & ")"
            ' glbServico records the operation and document. For example, document " 123 " gives
            ' "Inclusão: Diversos 123".
            glbServico = "Inclusão: " & "Diversos" & Chr(32) & Trim(txtDocumento.Text)
        Else
            locUpdate = 1
            glbSQL = "UPDATE SC_DocumentoDiversos" & " SET "
            ' Only non-key columns are changed. The WHERE clause below repeats the lookup key, so
            ' it updates the row just found.
            glbSQL = glbSQL & "cdFornecedor = " & CStr(Val(mskCredorDoc.Text))
            glbSQL = glbSQL & ", nrCGCCPF = " & CStr(Val(mskCgcDoc.Text))
            glbSQL = glbSQL & ", nmFornecedor = """ & supDuplicaAspas(Strings.Left(txtRazaoDoc.Text, 30)) & """"
            glbSQL = glbSQL & ", vlTotal = " & supConverteNumeroFormatoAmericano(txtValorDoc.Text)
            glbSQL = glbSQL & ", idTipoEmitente = " & CStr(Val(mskTipoCredorDoc.Text))
            glbSQL = glbSQL & ", dsDocumento = """ & supDuplicaAspas(If(txtDescricaoDoc.Text = "", " ", txtDescricaoDoc.Text)) & """"
            If Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
                glbSQL = glbSQL & ", vlComprometido = " & If(txtvlComprometidoDoc.Text = "", 0, supConverteNumeroFormatoAmericano(txtvlComprometidoDoc.Text))
            Else
                glbSQL = glbSQL & ", vlComprometido = " & CStr(0)
            End If
            glbSQL = glbSQL & ", nMDocumento = """ & supDuplicaAspas(txtNomeDoc.Text) & """"
            glbSQL = glbSQL & ", dtEmissao = #" & VB6Methods.Format6(mskDataDoc.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", dtPagamento = #" & VB6Methods.Format6(mskDtComprovacaoDoc.Text, "MM/DD/YYYY", 0, 0) & "#"
            ' In an update from 2001 on, dtLiquidacao and dtExigibilidade are left as they are,
            ' unlike the insert, which sets them to Null.
            If Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
                glbSQL = glbSQL & ", dtLiquidacao = #" & VB6Methods.Format6(mskDtLiquidacaoDoc.Text, "MM/DD/YYYY", 0, 0) & "#"
                glbSQL = glbSQL & ", dtExigibilidade = #" & VB6Methods.Format6(mskDtExigibilidadeDoc.Text, "MM/DD/YYYY", 0, 0) & "#"
            End If
            If mskDtJustificativaDoc.Text = "" Then
                glbSQL = glbSQL & ", dtJustificativa = " & "Null"
            Else
                glbSQL = glbSQL & ", dtJustificativa = #" & VB6Methods.Format6(mskDtJustificativaDoc.Text, "MM/DD/YYYY", 0, 0) & "#"
            End If
            glbSQL = glbSQL & " Where dtAnoEmpenho = " & lblAno.Caption
            glbSQL = glbSQL & " And dtMesMovimento = " & CStr(Val(mskMes.Text))
            glbSQL = glbSQL & " And nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
            glbSQL = glbSQL & " And idEmpenho = 1 AND nrSequenciaSubempenho = " & CStr(Val(mskSubEmpenho.Text))
            glbSQL = glbSQL & " And nrDocumento = '" & Replace(txtDocumento.Text, "'", "''") & "'"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & CStr(Val(mskcdUG.Text))
            ' Keeps the stored value before the change, taken from the same column that this save
            ' writes: vlComprometido before 2001, vlTotal afterwards.
            If Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
                locValorAnterior = snpDocumentos("vlComprometido").Value
            Else
                locValorAnterior = snpDocumentos("vlTotal").Value
            End If
            glbServico = "Alteração: " & "Diversos" & Chr(32) & Trim(txtDocumento.Text)
        End If

        ' locValorComprovado takes the raw screen text, not the converted SQL form. An empty
        ' committed field before 2001 becomes 0.
        If Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
            locValorComprovado = If(txtvlComprometidoDoc.Text = "", 0, txtvlComprometidoDoc.Text)
        Else
            locValorComprovado = txtValorDoc.Text
        End If

        ' Executes the INSERT or UPDATE built above. On failure, the same reset and rollback run
        ' and the routine leaves without closing snpDocumentos.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.iExecuteSQL, glbPlataforma) Then
            VisualBasic6_Support.Screen6.MousePointer = 0
            sugRollback()
            Exit Sub
        End If

        ' The snapshot is closed only after the write succeeded.
        snpDocumentos.Close()

    End Sub

    '**************************************************************************************
    '* Procedure: GravaFolha                                                              *
    '* Objetivo.: Procedimento de gravação da tela de Folha de Pagamento                  *
    '**************************************************************************************
    Private Sub GravaFolha()
        ' The payroll key has no document number, so there is at most one payroll row per year,
        ' month, commitment, sub-sequence and management unit.
        glbSQL = "SELECT * FROM SC_DocumentoFolhaPagto"
        glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & lblAno.Caption
        glbSQL = glbSQL & " AND dtMesMovimento = " & CStr(Val(mskMes.Text))
        glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
        glbSQL = glbSQL & " AND idEmpenho = 1 AND nrSequenciaSubempenho = " & CStr(Val(mskSubEmpenho.Text))
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & CStr(Val(mskcdUG.Text))

        ' Same snapshot lookup and failure handling as in GravaDiversos.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.iSnapShot, glbPlataforma, snpDocumentos) Then
            VisualBasic6_Support.Screen6.MousePointer = 0
            sugRollback()
            Exit Sub
        End If

        ' Same branch rule: an empty lookup inserts with locUpdate 2, otherwise it updates with
        ' locUpdate 1.
        If snpDocumentos.EOF Then
            locUpdate = 2
            glbSQL = "INSERT INTO SC_DocumentoFolhaPagto ("
            glbSQL = glbSQL & "dtMesMovimento, "
            glbSQL = glbSQL & "dtAnoEmpenho, "
            glbSQL = glbSQL & "nrEmpenho, "
            glbSQL = glbSQL & "nrSequenciaSubempenho, "
            glbSQL = glbSQL & "idEmpenho, "
            glbSQL = glbSQL & "cdUnidadeGestora, "
            glbSQL = glbSQL & "dtAnoReferenciaFolha, "
            glbSQL = glbSQL & "dtMesReferenciaFolha, "
            glbSQL = glbSQL & "vlTotal, "
            glbSQL = glbSQL & "vlComprometido, "
            glbSQL = glbSQL & "dsFolha, "
            glbSQL = glbSQL & "dtPagamento) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & CStr(Val(mskMes.Text))
            glbSQL = glbSQL & ", " & lblAno.Caption
            glbSQL = glbSQL & ", """ & supDuplicaAspas(mskEmpenho.Text) & """"
            glbSQL = glbSQL & ", " & CStr(Val(mskSubEmpenho.Text))
            glbSQL = glbSQL & ", " & CStr(1)
            glbSQL = glbSQL & ", " & CStr(Val(mskcdUG.Text))
            ' The payroll reference year and month go through Val, so blanks are stored as 0.
            glbSQL = glbSQL & ", " & CStr(Val(mskAnoFolha.Text))
            glbSQL = glbSQL & ", " & CStr(Val(mskMesFolha.Text))
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtValorFolha.Text)
            ' Before 2001 the typed committed value is stored, with empty taken as 0. From 2001 on
            ' it is always 0.
            If Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
                glbSQL = glbSQL & ", " & If(txtvlComprometidoFolha.Text = "", 0, supConverteNumeroFormatoAmericano(txtvlComprometidoFolha.Text))
            Else
                glbSQL = glbSQL & ", " & CStr(0)
            End If
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(txtDescricaoFolha.Text = "", " ", txtDescricaoFolha.Text)) & """"
            ' The payment date is always written as a date literal. Unlike the justification date
            ' in GravaDiversos, there is no Null branch for an empty field.
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskdtComprovacaoFolha.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ")"
            ' The month is formatted with two digits. For example, month "3" and year "2000" give
            ' "Inclusão: Folha 03/2000".
            glbServico = "Inclusão: " & "Folha" & Chr(32) & VB6Methods.Format6(mskMesFolha.Text, "00", 0, 0) & "/" & CStr(Val(mskAnoFolha.Text))
        Else
            locUpdate = 1
            ' The previous value is read from the open snapshot before the update is built:
            ' vlComprometido before 2001, vlTotal afterwards.
            If Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
                locValorAnterior = snpDocumentos("vlComprometido").Value
            Else
                locValorAnterior = snpDocumentos("vlTotal").Value
            End If
            glbSQL = "UPDATE SC_DocumentoFolhaPagto" & " SET "
            ' Only the reference period, amounts, description and payment date change. The WHERE
            ' clause matches the lookup key.
            glbSQL = glbSQL & "dtAnoReferenciaFolha = " & CStr(Val(mskAnoFolha.Text))
            glbSQL = glbSQL & ", dtMesReferenciaFolha = " & CStr(Val(mskMesFolha.Text))
            glbSQL = glbSQL & ", vlTotal = " & supConverteNumeroFormatoAmericano(txtValorFolha.Text)
            If Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
                glbSQL = glbSQL & ", vlComprometido = " & If(txtvlComprometidoFolha.Text = "", 0, supConverteNumeroFormatoAmericano(txtvlComprometidoFolha.Text))
            Else
                glbSQL = glbSQL & ", vlComprometido = " & CStr(0)
            End If
            glbSQL = glbSQL & ", dsFolha = """ & supDuplicaAspas(If(txtDescricaoFolha.Text = "", " ", txtDescricaoFolha.Text)) & """"
            glbSQL = glbSQL & ", dtPagamento = #" & VB6Methods.Format6(mskdtComprovacaoFolha.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & " Where dtAnoEmpenho = " & lblAno.Caption
            glbSQL = glbSQL & " And dtMesMovimento = " & CStr(Val(mskMes.Text))
            glbSQL = glbSQL & " And nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
            glbSQL = glbSQL & " And idEmpenho = 1 AND nrSequenciaSubempenho = " & CStr(Val(mskSubEmpenho.Text))
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & CStr(Val(mskcdUG.Text))
            ' Same service text as the insert, with "Alteração" in place of "Inclusão".
            glbServico = "Alteração: " & "Folha" & Chr(32) & VB6Methods.Format6(mskMesFolha.Text, "00", 0, 0) & "/" & CStr(Val(mskAnoFolha.Text))
        End If

        ' As in GravaDiversos, the raw screen text becomes locValorComprovado: the committed field
        ' before 2001 (empty gives 0), the total afterwards.
        If Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
            locValorComprovado = If(txtvlComprometidoFolha.Text = "", 0, txtvlComprometidoFolha.Text)
        Else
            locValorComprovado = txtValorFolha.Text
        End If

        ' Runs the payroll INSERT or UPDATE. A failure rolls back and exits with the snapshot
        ' still open.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.iExecuteSQL, glbPlataforma) Then
            VisualBasic6_Support.Screen6.MousePointer = 0
            sugRollback()
            Exit Sub
        End If

        ' Closes the lookup snapshot once the write has succeeded.
        snpDocumentos.Close()

    End Sub

#End Region

End Class
