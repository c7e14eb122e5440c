' Saves one ticket record in SC_DocumentoBilhete. GravaBilhete first queries the table by the
' record's full key, then builds either an INSERT or an UPDATE from the form's ticket fields and
' runs it through supCreateRecordset. The statement text is built up in glbSQL. The method leaves
' locUpdate, locValorAnterior, locValorComprovado and glbServico set to describe what was written.
' If either database call fails, it restores the mouse pointer and calls sugRollback before
' leaving.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmDocumentosEmpenhoFENRETEC
    Inherits SUControls.SUForm

#Region "Variável de Documento Empenho"

#End Region

    ''' <summary>
    ''' The key has seven parts: the year label, month, commitment number, idEmpenho fixed at 1,
    ''' sub-commitment sequence, ticket number and management unit code. The UPDATE's WHERE repeats
    ''' the same seven conditions, so the lookup and the write always target the same row.
    ''' </summary>
    Private Sub GravaBilhete()

        ' Numeric keys go through Val, so "03" gives 3 and a blank or non-numeric mask gives 0.
        ' Text keys are single-quoted, with any embedded single quote doubled.
        glbSQL = "SELECT * FROM SC_DocumentoBilhete"
        glbSQL = glbSQL & " WHERE dtAnoEmpenho = " & lblAno.Caption
        glbSQL = glbSQL & " AND dtMesMovimento = " & Val(mskMes.Text)
        glbSQL = glbSQL & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
        glbSQL = glbSQL & " AND idEmpenho = " & 1
        glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
        glbSQL = glbSQL & " AND nrBilhete = '" & Replace(txtBilhete.Text, "'", "''") & "'"
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

        '-> Abertura de tabelas
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, AdOpenDynamicLog, glbPlataforma, snpDocumentos) Then
            ' The lookup failed, so restore the default pointer, roll back and stop without
            ' writing anything.
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Call sugRollback()
            Exit Sub
        End If

        ' No matching row means the ticket is new. Otherwise the existing row, still open in
        ' snpDocumentos, is updated.
        If snpDocumentos.EOF Then

            ' locUpdate records the mode: 2 for insert, 1 for update.
            locUpdate = 2

            glbSQL = "INSERT INTO SC_DocumentoBilhete ("
            glbSQL = glbSQL & "dtMesMovimento, "
            glbSQL = glbSQL & "dtAnoEmpenho, "
            glbSQL = glbSQL & "nrEmpenho, "
            glbSQL = glbSQL & "nrSequenciaSubempenho, "
            glbSQL = glbSQL & "idEmpenho, "
            glbSQL = glbSQL & "nrBilhete, "
            glbSQL = glbSQL & "cdUnidadeGestora, "
            glbSQL = glbSQL & "cdFornecedor, "
            glbSQL = glbSQL & "nrCGCCPF, "
            glbSQL = glbSQL & "vlTotal, "
            glbSQL = glbSQL & "dsMotivo, "
            glbSQL = glbSQL & "dtEmissaoBilhete, "
            glbSQL = glbSQL & "vlComprometido, "
            glbSQL = glbSQL & "nmRazaoSocial, "
            glbSQL = glbSQL & "dtPagamento, "
            glbSQL = glbSQL & "dtSaida, "
            glbSQL = glbSQL & "dtChegada, "
            glbSQL = glbSQL & "hsSaida, "
            glbSQL = glbSQL & "hsChegada, "
            glbSQL = glbSQL & "NrMatricula, "
            glbSQL = glbSQL & "nmFuncionario, "
            glbSQL = glbSQL & "dsDestino) "

            glbSQL = glbSQL & "VALUES ("
            ' The VALUES must follow the column list above one for one, so adding a column means
            ' adding its value at the same position.
            glbSQL = glbSQL & Val(mskMes.Text)
            glbSQL = glbSQL & ", " & lblAno.Caption
            glbSQL = glbSQL & ", """ & supDuplicaAspas(mskEmpenho.Text) & """"
            glbSQL = glbSQL & ", " & Val(mskSubEmpenho.Text)
            glbSQL = glbSQL & ", " & 1
            glbSQL = glbSQL & ", """ & supDuplicaAspas(txtBilhete.Text) & """"

            'Inclusão cdUnidadeGestora 08/04/2016
            glbSQL = glbSQL & ", " & Val(mskcdUG.Text)

            glbSQL = glbSQL & ", " & Val(mskCredorBilhete.Text)
            glbSQL = glbSQL & ", " & Val(mskCgcBilhete.Text)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(txtValorBilhete.Text)
            ' An empty description is stored as a single space rather than an empty string. The
            ' INSERT does the same for the registration number.
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(txtDescricaoBilhete.Text = "", " ", txtDescricaoBilhete.Text)) & """"
            ' Dates are written as #MM/DD/YYYY# literals, month first, whatever order the mask
            ' uses on screen.
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDtEmissaoBilhete.Text, "MM/DD/YYYY", 0, 0) & "#"

            ' For movement dates before 2001, the committed value comes from its text box, with
            ' blank counted as 0. From 2001 on it is stored as 0.
            If Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
                glbSQL = glbSQL & ", " & If(txtvlComprometidoBilhete.Text = "", 0, supConverteNumeroFormatoAmericano(txtvlComprometidoBilhete.Text))
            Else
                glbSQL = glbSQL & ", " & 0
            End If

            glbSQL = glbSQL & ", """ & supDuplicaAspas(txtRazaoBilhete.Text) & """"
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDtComprovacaoBilhete.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDtSaidaBilhete.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", #" & VB6Methods.Format6(mskDtChegadaBilhete.Text, "MM/DD/YYYY", 0, 0) & "#"
            ' A time is packed into an integer from characters 1-2 and 4-5. For example, "08:30"
            ' becomes "0830", and Val turns that into 830. A blank field gives 0.
            glbSQL = glbSQL & ", " & Val(Mid$(txtHrSaidaBilhete.Text, 1, 2) & Mid$(txtHrSaidaBilhete.Text, 4, 2))
            glbSQL = glbSQL & ", " & Val(Mid$(txtHrChegadaBilhete.Text, 1, 2) & Mid$(txtHrChegadaBilhete.Text, 4, 2))
            glbSQL = glbSQL & ", """ & supDuplicaAspas(If(txtMatriculaBilhete.Text = "", " ", txtMatriculaBilhete.Text)) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(txtViajanteBilhete.Text) & """"
            glbSQL = glbSQL & ", """ & supDuplicaAspas(txtDestinoBilhete.Text) & """"
            glbSQL = glbSQL & ")"
            glbServico = "Inclusão: Bilhete " & Trim$(txtBilhete.Text)

        Else

            locUpdate = 1

            glbSQL = "UPDATE SC_DocumentoBilhete SET "
            glbSQL = glbSQL & "cdFornecedor = " & Val(mskCredorBilhete.Text)
            glbSQL = glbSQL & ", nrCGCCPF = " & Val(mskCgcBilhete.Text)
            glbSQL = glbSQL & ", vlTotal = " & supConverteNumeroFormatoAmericano(txtValorBilhete.Text)
            glbSQL = glbSQL & ", dsMotivo = """ & supDuplicaAspas(If(txtDescricaoBilhete.Text = "", " ", txtDescricaoBilhete.Text)) & """"
            glbSQL = glbSQL & ", dtEmissaoBilhete = #" & VB6Methods.Format6(mskDtEmissaoBilhete.Text, "MM/DD/YYYY", 0, 0) & "#"

            If Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
                glbSQL = glbSQL & ", vlComprometido = " & If(txtvlComprometidoBilhete.Text = "", 0, supConverteNumeroFormatoAmericano(txtvlComprometidoBilhete.Text))
            Else
                glbSQL = glbSQL & ", vlComprometido = " & 0
            End If

            glbSQL = glbSQL & ", nmRazaoSocial = """ & supDuplicaAspas(txtRazaoBilhete.Text) & """"
            glbSQL = glbSQL & ", dtPagamento = #" & VB6Methods.Format6(mskDtComprovacaoBilhete.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", dtSaida = #" & VB6Methods.Format6(mskDtSaidaBilhete.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", dtChegada = #" & VB6Methods.Format6(mskDtChegadaBilhete.Text, "MM/DD/YYYY", 0, 0) & "#"
            glbSQL = glbSQL & ", hsSaida = " & Val(Mid$(txtHrSaidaBilhete.Text, 1, 2) & Mid$(txtHrSaidaBilhete.Text, 4, 2))
            glbSQL = glbSQL & ", hsChegada = " & Val(Mid$(txtHrChegadaBilhete.Text, 1, 2) & Mid$(txtHrChegadaBilhete.Text, 4, 2))
            glbSQL = glbSQL & ", NrMatricula = """ & supDuplicaAspas(txtMatriculaBilhete.Text) & """"
            glbSQL = glbSQL & ", nmFuncionario = """ & supDuplicaAspas(txtViajanteBilhete.Text) & """"
            glbSQL = glbSQL & ", dsDestino = """ & supDuplicaAspas(txtDestinoBilhete.Text) & """"
            ' This is the same key as the lookup query, so the update touches only the row that
            ' was found.
            glbSQL = glbSQL & " Where dtAnoEmpenho = " & lblAno.Caption
            glbSQL = glbSQL & " And dtMesMovimento = " & Val(mskMes.Text)
            glbSQL = glbSQL & " And nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
            glbSQL = glbSQL & " And idEmpenho = " & 1
            glbSQL = glbSQL & " AND nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
            glbSQL = glbSQL & " And nrBilhete = '" & Replace(txtBilhete.Text, "'", "''") & "'"

            'Inclusão de critério cdUnidadeGestora 08/04/2016
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

            ' The previous value is read from the row fetched before the UPDATE runs. It uses the
            ' same column that the new value comes from: vlComprometido before 2001, vlTotal
            ' afterwards.
            If Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
                locValorAnterior = snpDocumentos("vlComprometido").Value
            Else
                locValorAnterior = snpDocumentos("vlTotal").Value
            End If

            glbServico = "Alteração: Bilhete " & Trim$(txtBilhete.Text)
        End If

        ' locValorComprovado keeps the text of the matching field, or 0 when the committed field
        ' is blank before 2001. This pairs it with locValorAnterior for the same period.
        If Year(VariaveisGlobais.glbDtMovimento) < 2001 Then
            locValorComprovado = If(txtvlComprometidoBilhete.Text = "", 0, txtvlComprometidoBilhete.Text)
        Else
            locValorComprovado = txtValorBilhete.Text
        End If

        '-> Grava na tabela de documento empenho
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, AdLockOptimistic, glbPlataforma) Then
            ' The write failed, so apply the same recovery as for the lookup.
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Call sugRollback()
            Exit Sub
        End If

        ' The recordset is closed only at this point because locValorAnterior was read from it.
        snpDocumentos.Close()

    End Sub

End Class
