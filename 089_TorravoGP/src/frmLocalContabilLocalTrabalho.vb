' Lets the user link each level-7 node of the accounting organogram of an integration competence
' (a month and year row of ICTipo) to work locations of the main organogram, optionally split by a
' reference code, and saves the links in ICLocalContabil. Form_Load opens snpTipoIntegracao and
' calls CarregaDados, which queries the links into the 1-based array glfTabelaCampo. The virtual
' grid tgrnrCampo reads that array through Fetch and changes it through CellValidate, ClickOnPoint
' and RowDelete. snpTipoIntegracao is state that almost every handler reads, so it must hold a row
' before CarregaDados, the grid events or Grava run. Grava rewrites each accounting local's rows
' inside one transaction, and Imprime prints report 234 from the same tables.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary

Public Class frmLocalContabilLocalTrabalho
    Inherits frmBase

    ''' <summary>
    ''' Loop index shared by the row-copy shifting in tgrnrCampo_ClickOnPoint and the row-removal
    ''' shifting in tgrnrCampo_RowDelete; it is a Short, so the array must stay within Short range.
    ''' </summary>
    Private glfIndice As Short
    Private glfInIncluir As Short
    Private glfCdOrganogramaContabil As Short
    Private glfTabelaWork As String
    ''' <summary>
    ''' True once subOrdenarArray has moved rows with employees ahead of the rest; while it is set,
    ''' CarregaDados reapplies that grouping after each reload. Limpa and the column-5 header toggle
    ''' clear it.
    ''' </summary>
    Private glfNumFuncOrdenado As Boolean
    Private glfPrimeiraVez As Boolean

    ''' <summary>
    ''' Grid rows, indexed from 1; element 0 is never shown, so the array index equals the grid row,
    ''' and tgrnrCampo.Rows is set from UBound6 of this array after each resize.
    ''' </summary>
    Private glfTabelaCampo() As typLocais

    ''' <summary>
    ''' Month/year text captured in Form_Load; CarregaDados prefixes it with "01/" to bound the
    ''' employee count, and no other handler reassigns it.
    ''' </summary>
    Private locDataInicial As String
    ''' <summary>
    ''' Current ICTipo row; its nrAnoExercicio, nrMesExercicio, cdOrganogramaContabil, inReferencia,
    ''' cdIndicador and INSITUACAO drive the queries and the grid layout. Form_Load, the month/year
    ''' Leave handler and Imprime each reopen it, and whichever ran last decides what the other
    ''' handlers read.
    ''' </summary>
    Private snpTipoIntegracao As DAORecordset
    ''' <summary>
    ''' Receives the per-row employee count query in CarregaDados and is closed right after each
    ''' read.
    ''' </summary>
    Private snpConta As DAORecordset

    ''' <summary>
    ''' Set to 1 while ClickOnPoint inserts a copied row, so CellValidate skips its duplicate checks
    ''' during the insertion; 0 otherwise.
    ''' </summary>
    Private locEmCopia As Short
    ''' <summary>
    ''' Sort choice: with chkOrdenaLotacao unchecked it is the whole ORDER BY, with it checked it is
    ''' the tie-breaker after the node code. 1 orders by accounting local code, 2 by name; a click
    ''' on the column-1 header flips it.
    ''' </summary>
    Private glfOrdenacao As Short
    ''' <summary>
    ''' Toggle for the column-5 header: True means the next click groups rows with employees first,
    ''' False means the next click reloads the query order.
    ''' </summary>
    Private glfOrdenaFunc As Boolean
    ''' <summary>
    ''' INSITUACAO of the competence confirmed in the month/year Leave handler; CellValidate keeps
    ''' Grava disabled while it is "F" or "E". Limpa resets it to an empty string.
    ''' </summary>
    Private glfSituacaoCompetencia As String

    ''' <summary>
    ''' Returns cdTipoIntegracao of the ICTipo row whose inIntegracaoPadrao is -1. It returns 0 when
    ''' the query fails or finds no such row, and only the first row read is used.
    ''' </summary>
    Public Function RetornaIntegracaoPadrao() As Short
        Dim locSQL As String = "SELECT cdTipoIntegracao FROM ICTipo WHERE inIntegracaoPadrao = -1"

        RetornaIntegracaoPadrao = 0
        ' supCreateRecordset is called without a recordset argument, so the rows come back in
        ' glbSnapShot; Not applied to a True success result compares equal to 0, so the block runs
        ' only on success.
        If (Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                RetornaIntegracaoPadrao = glbSnapShot("cdTipoIntegracao").Value
            End If
            glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Moves focus to the grid and reloads, because CarregaDados reads chkOrdenaLotacao.Value to
    ''' choose the ORDER BY; the reload rebuilds the rows from the database, so unsaved grid edits
    ''' are dropped.
    ''' </summary>
    Private Sub chkOrdenaLotacao_Click() Handles chkOrdenaLotacao.Click
        Try

            tgrnrCampo.SetFocus()

            CarregaDados()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the shared lookup over the ICTipo competences; the glb* globals set here configure
    ''' supConsultaTabela, and the MesAno column of the chosen row is read back from glbItemSelect.
    ''' </summary>
    Private Sub msknrAnoExercicio_ButtonClick() Handles msknrAnoExercicio.ButtonClick
        Try

            DoEvents6()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Mes e Ano do Exercício"
            glbNomeTabela = "ICTipo"
            glbCampo = "@MesAno inSituacao"
            glbTamanhoColunas = "15 10"
            glbNomeColunas = "[Mês e Ano] [Situação]"
            glbRetorno = "MesAno"

            ' Prefixing '0' and keeping the right 7 characters pads one-digit months: month 3
            ' gives "03/" plus the four-digit year (7 characters), while month 11 gives "011/..."
            ' (8 characters), and cutting the leftmost '0' leaves "11/...". Newest competences
            ' come first.
            glbSQL = "Select Right('0' + Convert(Varchar, nrMesExercicio) + '/' + Convert(Varchar, nrAnoExercicio),7) as MesAno, inSituacao from ICTipo"
            glbSQL = glbSQL & " order by nrAnoExercicio Desc, nrMesExercicio Desc"

            supConsultaTabela("", Nothing)

            ' A non-empty selection is reformatted as MMYYYY into the masked field; an empty one
            ' (lookup cancelled) returns focus to the field and leaves early, so the pointer is
            ' reset on that path as well.
            If glbItemSelect <> "" Then
                msknrAnoExercicio.Text = Format6(glbItemSelect, "MMYYYY", 0, 0)
            Else
                supVoltaCampo(msknrAnoExercicio)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Confirms the typed competence. It reopens snpTipoIntegracao for that month and year and
    ''' rejects out-of-range, unknown or unconfigured competences by returning focus to the field.
    ''' It then sets Grava from the situation, reloads the grid and locks the field.
    ''' </summary>
    Private Sub msknrAnoExercicio_Leave() Handles msknrAnoExercicio.Leave
        Try

            If Not supValidaCampo(msknrAnoExercicio) Then
                Exit Sub
            End If
            If Not supCampoPreenchido(msknrAnoExercicio) Then
                Exit Sub
            End If

            ' Year and month are cut from the formatted field text; the query result replaces the
            ' previous snpTipoIntegracao, so from here on every reader of snpTipoIntegracao sees
            ' the typed competence.
            glbSQL = "Select * from ICTipo where nrAnoExercicio = " & Format6(msknrAnoExercicio.FormattedText, "YYYY", 0, 0)
            glbSQL = glbSQL & " AND nrMesExercicio = " & Format6(msknrAnoExercicio.FormattedText, "MM", 0, 0)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpTipoIntegracao) Then
                Exit Sub
            End If

            ' Prefixing "01/" turns the MM/YYYY text into a full date. The "yyyymm" format then
            ' yields a six-digit value whose numeric order follows calendar order, so one
            ' comparison against a fixed bound checks the range.
            If Format6("01/" & Format6(msknrAnoExercicio.Text, "00/0000", 0, 0), "yyyymm", 0, 0) < 175302 Then
                supSMsgBox("Mês e Ano do Exercício não pode ser menor que 01/1753 (" & Format6(msknrAnoExercicio.Text, "00/0000", 0, 0) & ").", vbExclamation)
                supVoltaCampo(msknrAnoExercicio)
                Exit Sub
            End If

            If Format6("01/" & Format6(msknrAnoExercicio.Text, "00/0000", 0, 0), "yyyymm", 0, 0) > 251201 Then
                supSMsgBox("Mês e Ano do Exercício não pode ser maior que 01/2512 (" & Format6(msknrAnoExercicio.Text, "00/0000", 0, 0) & ").", vbExclamation)
                supVoltaCampo(msknrAnoExercicio)
                Exit Sub
            End If

            ' A separate check on the year digits alone: with a five-character text (one-digit
            ' month) the year starts at character 2, otherwise at character 3, so a six-character
            ' MMYYYY text keeps its last four digits.
            If If(Len6(msknrAnoExercicio.Text) = 5, Mid(msknrAnoExercicio.Text, 2), Mid(msknrAnoExercicio.Text, 3)) < 1753 Then
                supSMsgBox("Mês e Ano do Exercício não pode ser menor que 01/1753 (" & Format6(msknrAnoExercicio.Text, "00/0000", 0, 0) & ").", vbExclamation)
                supVoltaCampo(msknrAnoExercicio)
                Exit Sub
            End If

            ' EOF means no ICTipo row exists for that month and year.
            If snpTipoIntegracao.EOF Then
                supSMsgBox("Mês e Ano do Exercício não cadastrado!", vbExclamation)
                supVoltaCampo(msknrAnoExercicio)
                Exit Sub
            End If

            If IsNull(snpTipoIntegracao("INSITUACAO").Value) Then
                supSMsgBox("Não foram encontradas configurações para Integração Contábil deste Ano e Mês do Exercício.", vbExclamation)
                supVoltaCampo(msknrAnoExercicio)
                Exit Sub
            End If

            ' "F", "E" and an empty situation keep Grava disabled, so such a competence can be
            ' viewed and printed but not saved; any other value enables it.
            If snpTipoIntegracao("INSITUACAO").Value = "F" Or snpTipoIntegracao("INSITUACAO").Value = "E" Or snpTipoIntegracao("INSITUACAO").Value = "" Then
                sbbButtonBar.ButtonEnabled("Grava") = False
            Else
                sbbButtonBar.ButtonEnabled("Grava") = True
            End If

            glfSituacaoCompetencia = snpTipoIntegracao("INSITUACAO").Value

            CarregaDados()

            ' Locking the field stops the competence from changing under the loaded rows; Limpa
            ' re-enables it.
            msknrAnoExercicio.Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the grid per accounting local inside one transaction. For each new local code met in
    ''' the array, it deletes that local's ICLocalContabil rows for the competence. It then inserts
    ''' one row per grid line that has a work location. A line without a work location is refused
    ''' when its local already has rows at that point of the loop; this rolls everything back and
    ''' puts the cursor on that cell.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        On Error GoTo Trata_Erro

        Dim delta As Integer
        Dim locCdLocalC As Short

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Permission for the pressed toolbar button is checked before anything is written.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If

        ' The failure paths inside the loop roll this transaction back; reaching supCommitTrans
        ' makes all deletes and inserts permanent together.
        supBeginTrans()

        ' Starts at 0, so the first row triggers the delete unless its code is 0, which is what
        ' CarregaDados stores for a null accounting local.
        locCdLocalC = 0
        For delta = 1 To UBound6(glfTabelaCampo, 1)

            ' cdLocalContabil holds "code-name", so the text before the first "-" is the numeric
            ' local code (a row holding "12-Name" gives 12). The delete runs only when the code
            ' differs from the previous row's. All rows of one accounting local must therefore be
            ' adjacent in the array; if a local appeared again after another local, its earlier
            ' inserts would be deleted.
            If locCdLocalC <> Mid(glfTabelaCampo(delta).cdLocalContabil, 1, InStr(glfTabelaCampo(delta).cdLocalContabil, "-") - 1) Then

                locCdLocalC = Mid(glfTabelaCampo(delta).cdLocalContabil, 1, InStr(glfTabelaCampo(delta).cdLocalContabil, "-") - 1)

                glbSQL = "DELETE * FROM ICLocalContabil"
                glbSQL = glbSQL & " WHERE nrAnoExercicio = " & Format6(msknrAnoExercicio.FormattedText, "YYYY", 0, 0)
                glbSQL = glbSQL & " AND nrMesExercicio = " & Format6(msknrAnoExercicio.FormattedText, "MM", 0, 0)
                glbSQL = glbSQL & " AND cdLocalContabil = " & locCdLocalC

                ' DELETE and INSERT statements also go through supCreateRecordset. A failure rolls
                ' back the whole transaction and jumps to Finaliza, which clears the form without
                ' committing.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpKeySet, glbPlataforma) Then
                    supRollback()
                    GoTo Finaliza
                End If

            End If

            ' Lines with a work location are written with cdReferencia exactly as held in the row,
            ' including 0.
            If glfTabelaCampo(delta).cdlocal <> 0 Then

                'Inclui Local Contábil
                glbSQL = "INSERT INTO ICLocalContabil (nrAnoExercicio, nrMesExercicio, cdLocal, cdLocalContabil, cdReferencia) "
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & Format6(msknrAnoExercicio.FormattedText, "YYYY", 0, 0) & ","
                glbSQL = glbSQL & Format6(msknrAnoExercicio.FormattedText, "MM", 0, 0) & ","
                glbSQL = glbSQL & glfTabelaCampo(delta).cdlocal & ","
                glbSQL = glbSQL & locCdLocalC & ","
                glbSQL = glbSQL & glfTabelaCampo(delta).cdReferencia
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpKeySet, glbPlataforma) Then
                    supRollback()
                    GoTo Finaliza
                End If

            Else

                'Verificar Local Contábil com Local de Trabalho Selecionado
                glbSQL = " SELECT 1 FROM ICLocalContabil"
                ' When the DELETE for this local already ran in this transaction, a hit can only
                ' come from a row inserted earlier in this same loop. The check therefore depends
                ' on row order: a blank line after a filled line of the same local is refused, and
                ' one before it is not.
                glbSQL = glbSQL & " Where cdLocalContabil = " & Mid(glfTabelaCampo(delta).cdLocalContabil, 1, InStr(glfTabelaCampo(delta).cdLocalContabil, "-") - 1)
                glbSQL = glbSQL & " AND nrAnoExercicio = " & Format6(msknrAnoExercicio.FormattedText, "YYYY", 0, 0)
                glbSQL = glbSQL & " AND nrMesExercicio = " & Format6(msknrAnoExercicio.FormattedText, "MM", 0, 0)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                    supRollback()
                    GoTo Finaliza
                End If

                ' A hit rolls back everything written so far but, unlike the failure paths, leaves
                ' the grid as it is, so the user can fill the cell and save again.
                If Not glbSnapShot.EOF Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    ' Column 3 is the work location, and the grid row equals the array index.
                    tgrnrCampo.SetFocus()
                    tgrnrCampo.ColumnIndex = 3
                    tgrnrCampo.RowIndex = delta
                    supRollback()
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

            End If

        Next

        supCommitTrans()

Finaliza:
        ' Limpa runs after both a commit and a failed-query rollback, reloading the grid from the
        ' database and unlocking the month/year field.
        sbbButtonBar_Limpa()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                Exit Sub
            Case Else
                Exit Sub
        End Select

' Runtime errors raised after On Error GoTo land here and are handed to supTrataErro.
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Prints report 234. It reloads the competence into snpTipoIntegracao and sets the report name
    ''' in ParametrosRelatorio, then lists every accounting-organogram node below level 8 with its
    ''' accounting local and work location. For level-7 nodes of a competence with a reference type,
    ''' it adds one line per vínculo or indicador showing whether a link exists for it.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim Dataux As String
        Dim Linha As String = ""
        Dim locDescricao As String = ""

        Dim snpLoc As DAORecordset
        Dim snpLocC As DAORecordset

        Try

            Dataux = "01/" & msknrAnoExercicio.FormattedText

            glbSQL = "Select * from ICTipo where nrAnoExercicio = " & Format6(msknrAnoExercicio.FormattedText, "YYYY", 0, 0)
            glbSQL = glbSQL & " AND nrMesExercicio = " & Format6(msknrAnoExercicio.FormattedText, "MM", 0, 0)

            ' Same competence lookup as the Leave handler, repeated here so printing uses the
            ' month and year currently in the field.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpTipoIntegracao) Then
                Exit Sub
            End If

            If snpTipoIntegracao.EOF Then
                supSMsgBox("Ano do Exercício não cadastrado!", vbExclamation)
                supVoltaCampo(msknrAnoExercicio)
                Exit Sub
            End If

            If IsNull(snpTipoIntegracao("INSITUACAO").Value) Then
                supSMsgBox("Não foram encontradas configurações para Integração Contábil deste Ano e Mês do Exercício.", vbExclamation)
                supVoltaCampo(msknrAnoExercicio)
                Exit Sub
            End If

            ' Report parameters live in the glbDatabase/glbDataBaseODBC pair, unlike the company
            ' data queried elsewhere in this form.
            glbSQL = "UPDATE ParametrosRelatorio SET nmRelatorio = 'Integração Contábil' WHERE cdRelatorio = 234"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpKeySet, glbPlataforma) Then
                Exit Sub
            End If

            ' ICTIPO, listed after the LEFT JOIN, is matched in the WHERE clause by organogram,
            ' year and month to supply dsMascaraOrganograma. The LEFT JOIN keeps nodes with no
            ' ICLocalContabil link and repeats a node once per link.
            glbSQL = "SELECT LO.cdLotacao, LO.nmLotacao, IL.cdLocalContabil, IL.cdLocal, LO.nrNivel, IT.dsMascaraOrganograma, lo.cdAplicacao"
            glbSQL = glbSQL & "  From ICLotacaoOrganograma LO"
            glbSQL = glbSQL & "       LEFT JOIN ICLocalContabil IL ON IL.cdLocalContabil = LO.cdLocalContabil AND IL.nrAnoExercicio = LO.nrAnoExercicio AND IL.nrMesExercicio = LO.nrMesExercicio,"
            glbSQL = glbSQL & "       ICTIPO IT"
            glbSQL = glbSQL & " Where LO.nrAnoExercicio = " & snpTipoIntegracao("nrAnoExercicio").Value & " And LO.nrMesExercicio = " & snpTipoIntegracao("nrMesExercicio").Value
            glbSQL = glbSQL & "   AND LO.cdOrganograma = IT.cdOrganogramaContabil"
            glbSQL = glbSQL & "   AND IT.nrAnoExercicio = LO.nrAnoExercicio"
            glbSQL = glbSQL & "   AND IT.nrMesExercicio = LO.nrMesExercicio"
            glbSQL = glbSQL & "   AND IT.cdOrganogramaContabil = " & snpTipoIntegracao("cdOrganogramaContabil").Value
            glbSQL = glbSQL & "   AND LO.nrNivel < 8 ORDER BY LO.cdLotacao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpLoc) Then
                Exit Sub
            End If

            If snpLoc.EOF Then
                supSMsgBox("Não existem dados para impressão.", vbInformation)

            Else

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                ' Linha is one 132-character buffer reused for every row. supMontaLinha writes
                ' each value at a fixed start position with a width and an alignment flag: code at
                ' 1, name at 50, accounting local at 105 and work location at 116.
                Linha = Space(132)
                If supInicializaRelatorio(234, "<@" & glbNomeEmpresa & "@>" & _
                "<@Lotações do Organograma do Orçamento@>" & _
                "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & _
                "<@Lotação " & Space(41) & "Nome" & Space(40) & " Local Contábil" & Space(6) & "Local de Trabalho@>", Nothing) Then

                    Do While Not snpLoc.EOF

                        ' Cancelling the report leaves the loop, but a blank line is still printed
                        ' and the report is finalized.
                        If glbRelatorioCancelado Then
                            Exit Do
                        End If

                        ' After a page break, a blank line is printed first.
                        If glbSaltouPagina Then
                            supImprimeLinha("", "")
                        End If

                        ' Level-7 nodes append "." and cdAplicacao to the masked code; other
                        ' levels show the masked code alone in the 48-character column.
                        If snpLoc("nrNivel").Value = 7 Then
                            supMontaLinha(Linha, supEditaMascara(snpLoc("cdLotacao").Value, snpLoc("dsMascaraOrganograma").Value) & "." & snpLoc("cdAplicacao").Value, 48, "E", 1)
                        Else
                            supMontaLinha(Linha, supEditaMascara(snpLoc("cdLotacao").Value, snpLoc("dsMascaraOrganograma").Value), 48, "E", 1)
                        End If

                        supMontaLinha(Linha, snpLoc("nmLotacao").Value, 54, "E", 50)

                        If snpLoc("nrNivel").Value = 7 Then
                            ' Level-7 nodes show the accounting local (4 characters) and the work
                            ' location (10 characters, underscores when the node has no link).
                            supMontaLinha(Linha, snpLoc("cdLocalContabil").Value, 4, "D", 105)

                            If IsNull(snpLoc("cdlocal").Value) Then
                                supMontaLinha(Linha, "__________", 10, "E", 116)
                            Else
                                supMontaLinha(Linha, snpLoc("cdlocal").Value, 10, "E", 116)
                            End If

                            supImprimeLinha(Linha, "")

                            ' inReferencia "V" lists VinculoEmpregaticio and "I" lists
                            ' IndicadorFuncional, both aliased to cdReferencia/dsReferencia so one
                            ' loop prints either.
                            If Trim(snpTipoIntegracao("inReferencia").Value) <> "" Then
                                If snpTipoIntegracao("inReferencia").Value = "V" Then
                                    glbSQL = "Select cdVinculoEmpregaticio cdReferencia, dsVinculoEmpregaticio dsReferencia from VinculoEmpregaticio ORDER BY cdVinculoEmpregaticio"
                                    locDescricao = "---Vínculos---"
                                ElseIf snpTipoIntegracao("inReferencia").Value = "I" Then
                                    glbSQL = "Select cdIndicador cdReferencia, dsIndicador dsReferencia from IndicadorFuncional ORDER BY cdIndicador"
                                    locDescricao = "--Indicadores--"
                                End If

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                                    Exit Sub
                                End If

                                If Not glbSnapShot.EOF Then
                                    supMontaLinha(Linha, locDescricao, 15, "E", 62)
                                    Do While Not glbSnapShot.EOF
                                        supMontaLinha(Linha, glbSnapShot("cdReferencia").Value, 4, "E", 80)
                                        supMontaLinha(Linha, glbSnapShot("dsReferencia").Value, 30, "E", 85)

                                        glbSQL = "SELECT cdLocalContabil from ICLocalContabil "
                                        glbSQL = glbSQL & " Where nrAnoExercicio = " & snpTipoIntegracao("nrAnoExercicio").Value
                                        glbSQL = glbSQL & "   AND nrMesExercicio = " & snpTipoIntegracao("nrMesExercicio").Value
                                        ' For each reference, the report looks up a link for this
                                        ' node's accounting local (0 when null) and that
                                        ' reference, printing underscores when none exists.
                                        glbSQL = glbSQL & "   AND cdLocalContabil = " & If(IsNull(snpLoc("cdLocalContabil").Value), 0, snpLoc("cdLocalContabil").Value)
                                        glbSQL = glbSQL & "   AND cdReferencia = " & glbSnapShot("cdReferencia").Value

                                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpLocC) Then
                                            Exit Sub
                                        End If

                                        If snpLocC.EOF Then
                                            supMontaLinha(Linha, "__________", 10, "E", 116)
                                        Else
                                            supMontaLinha(Linha, If(IsNull(snpLocC("cdLocalContabil").Value), "__________", snpLocC("cdLocalContabil").Value), 10, "E", 116)
                                        End If

                                        supImprimeLinha(Linha, "")
                                        glbSnapShot.MoveNext()
                                    Loop
                                End If
                                glbSnapShot.Close()

                            End If

                        End If

                        supImprimeLinha(Linha, "")

                        ' A blank line after each level-3 node separates its group in the listing.
                        If snpLoc("nrNivel").Value = 3 Then
                            supImprimeLinha("", "")
                        End If

                        snpLoc.MoveNext()

                    Loop

                    supImprimeLinha("", "")

                    supFinalizaRelatorio(Nothing)

                End If

            End If

            snpLoc.Close()

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Returns focus to the form after printing.
            SetFocus()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the screen for a new competence: it re-enables the month/year field and focuses it,
    ''' clears the ordering state, and reloads the grid. CarregaDados still reads snpTipoIntegracao,
    ''' so the grid shows the last competence opened, and it sets lblReferencia again, until the
    ''' field is confirmed anew.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            Label1.Visible = True
            Label2.Visible = True

            chkOrdenaLotacao.Value = 1

            sbbButtonBar.ButtonEnabled("Limpa") = True

            sbbButtonBar.ButtonEnabled("Imprime") = True
            lblReferencia.Caption = ""

            msknrAnoExercicio.Enabled = True
            supVoltaCampo(msknrAnoExercicio)

            lblOrg.Enabled = True
            lblOrg.Caption = "Organograma Contábil: "
            lblOrg.Enabled = False

            ' Clearing the flag stops CarregaDados from regrouping by employee count; clearing the
            ' situation leaves CellValidate to decide from the ICTipo row alone.
            glfNumFuncOrdenado = False
            glfSituacaoCompetencia = ""
            CarregaDados()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the ICTipo rows with situation A or F, ordered by inSituacao so "A" rows come before
    ''' any "F", and uses the first one to show its month and year and load the grid. With no such
    ''' row, it warns, shrinks the form to zero size and sends Ctrl+F4.
    ''' </summary>
    Private Sub Form_Load()
        Try

            glfOrdenacao = 1
            glfPrimeiraVez = True
            glfOrdenaFunc = True
            glfNumFuncOrdenado = False
            ajustaPropriedadesPadrao(Me)
            locEmCopia = 0

            ' Grava starts disabled; the month/year Leave handler and CellValidate enable it.
            sbbButtonBar.ButtonEnabled("Grava") = False

            ' Buttons on columns 2 and 3 open the reference and work-location lookups in
            ' tgrnrCampo_ButtonClick.
            tgrnrCampo.ColumnButton(2) = True
            tgrnrCampo.ColumnButton(3) = True

            glbSQL = "SELECT * FROM ICTipo WHERE inSituacao IN ('A','F') order by inSituacao"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpTipoIntegracao) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpTipoIntegracao.EOF Then
                supSMsgBox("Não foram encontradas configurações para Integração Contábil.", vbExclamation)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Me.Width = 0
                Me.Height = 0
                SendKeys("^{F4}", False)
                Exit Sub
            End If

            ' Month and year are padded to "00" and "0000" and joined as MM/YYYY for the masked
            ' field.
            msknrAnoExercicio.Text = Format6(Format6(snpTipoIntegracao("nrMesExercicio").Value, "00", 0, 0) & "/" & Format6(snpTipoIntegracao("nrAnoExercicio").Value, "0000", 0, 0), "MM/YYYY", 0, 0)

            ' Kept as the base month for employee counts in each later CarregaDados call.
            locDataInicial = msknrAnoExercicio.FormattedText

            CarregaDados()

            Dim pp = tgrnrCampo.Rows

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds glfTabelaCampo from the database for the competence in snpTipoIntegracao, with one
    ''' element per link row of each level-7 accounting node and its employee count. It also adapts
    ''' grid columns and labels to the reference type, so it must run after snpTipoIntegracao holds
    ''' a row, and it discards unsaved grid edits.
    ''' </summary>
    Private Sub CarregaDados()

        Dim DataAdmissao As String

        ' First day of the month saved in locDataInicial, used for the employee-count window
        ' below.
        DataAdmissao = "01/" & locDataInicial

        ' Columns 2 (reference) and 6 (row copy) are shown only when the competence has a
        ' reference type; when they are hidden, column 1 is widened to 77.
        If Trim(snpTipoIntegracao("inReferencia").Value) <> "" Then
            tgrnrCampo.ColumnVisible(2) = True
            tgrnrCampo.ColumnVisible(6) = True
        End If

        If Trim(snpTipoIntegracao("inReferencia").Value) = "" Then
            lblReferencia.Caption = "Referência: Sem Referência."
            tgrnrCampo.ColumnVisible(2) = False
            tgrnrCampo.ColumnVisible(6) = False
            tgrnrCampo.ColumnWidth(1) = 77
        ElseIf snpTipoIntegracao("inReferencia").Value = "V" Then
            lblReferencia.Caption = "Referência pelo Vínculo Empregatício"
            tgrnrCampo.ColumnName(2) = "Vínculo"
            tgrnrCampo.ColumnMask(2) = "###0"
        ElseIf snpTipoIntegracao("inReferencia").Value = "I" Then
            lblReferencia.Caption = "Referência pelo Indicador Funcional " & snpTipoIntegracao("cdIndicador").Value & " - " & BuscaDescricao("IndicadorFuncional", snpTipoIntegracao("cdIndicador").Value, "cdIndicador", "dsIndicador", "")
            tgrnrCampo.ColumnName(2) = "Indicador"
            tgrnrCampo.ColumnMask(2) = "###0"
        End If

        lblOrg.Enabled = True
        lblOrg.Caption = "Organograma Contábil: " & snpTipoIntegracao("cdOrganogramaContabil").Value
        lblOrg.Enabled = False

        ' Each level-7 accounting node comes out once per ICLocalContabil link for the competence,
        ' or once with null link columns when it has none; LOTACAO supplies the work location's
        ' description from the main organogram.
        glbSQL = "SELECT DISTINCT LO.cdLocalContabil, LO.nmLotacao nmLotacaoContabil, LO.cdLotacao , LC.cdLocal , L.dsLotacao nmLotacao , LC.cdReferencia"
        glbSQL = glbSQL & "   FROM ICLotacaoOrganograma LO"
        glbSQL = glbSQL & "        LEFT JOIN ICLocalContabil LC ON LO.cdLocalContabil = LC.cdLocalContabil AND LO.nrAnoExercicio = LC.nrAnoExercicio AND LO.nrMesExercicio = LC.nrMesExercicio"
        glbSQL = glbSQL & "        LEFT JOIN LOTACAO L ON L.cdLocal = LC.cdLocal AND L.cdOrganograma = " & glbcdOrganogramaPrincipal
        glbSQL = glbSQL & "  Where LO.nrAnoExercicio = " & snpTipoIntegracao("nrAnoExercicio").Value
        glbSQL = glbSQL & "    AND LO.nrMesExercicio = " & snpTipoIntegracao("nrMesExercicio").Value
        glbSQL = glbSQL & "    AND LO.cdOrganograma = " & snpTipoIntegracao("cdOrganogramaContabil").Value
        glbSQL = glbSQL & "    AND LO.nrNivel = 7"

        ' With the box checked, rows sort by node code first, so the rows of one node stay
        ' adjacent, which Grava relies on; glfOrdenacao then picks the tie-breaker. Unchecked,
        ' they sort only by local code or by name.
        If chkOrdenaLotacao.Value = 1 Then
            If glfOrdenacao = 1 Then
                glbSQL = glbSQL & "  ORDER BY LO.cdLotacao , LO.cdLocalContabil"
            ElseIf glfOrdenacao = 2 Then
                glbSQL = glbSQL & "  ORDER BY LO.cdLotacao , LO.nmLotacao"
            End If
        Else
            If glfOrdenacao = 1 Then
                glbSQL = glbSQL & "  ORDER BY LO.cdLocalContabil"
            ElseIf glfOrdenacao = 2 Then
                glbSQL = glbSQL & "  ORDER BY LO.nmLotacao"
            End If
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
            Exit Sub
        End If

        ' Element 0 is a placeholder; rows are appended from index 1 so the array index equals the
        ' grid row.
        ReDim glfTabelaCampo(0)

        Do While Not glbSnapShot.EOF

            ReDim Preserve glfTabelaCampo(UBound6(glfTabelaCampo, 1) + 1)

            ' Stored as "code-name" (a null code becomes "0"), the text that Grava, CarregaListas
            ' and funValidaDelete split or compare; a null reference or location becomes 0 and a
            ' null description becomes empty.
            glfTabelaCampo(UBound6(glfTabelaCampo, 1)).cdLocalContabil = If(IsNull(glbSnapShot("cdLocalContabil").Value), "0", glbSnapShot("cdLocalContabil").Value) & "-" & glbSnapShot("nmLotacaoContabil").Value
            glfTabelaCampo(UBound6(glfTabelaCampo, 1)).cdReferencia = If(IsNull(glbSnapShot("cdReferencia").Value), 0, glbSnapShot("cdReferencia").Value)
            glfTabelaCampo(UBound6(glfTabelaCampo, 1)).cdlocal = If(IsNull(glbSnapShot("cdlocal").Value), 0, glbSnapShot("cdlocal").Value)
            glfTabelaCampo(UBound6(glfTabelaCampo, 1)).dsLocal = If(IsNull(glbSnapShot("nmLotacao").Value), "", glbSnapShot("nmLotacao").Value)

            ' Counts employees of this work location who were employed during part of the month:
            ' admission on or before the end date, rescission null or on or after the first day.
            ' The end date is one day before the first day, moved forward one month. Dates go
            ' between # signs as mm/dd/yyyy, and a row without a location counts employees with
            ' cdLocal 0.
            glbSQL = "Select count(*) NrFun from Funcionario where Funcionario.cdLocal = " & CInt(glfTabelaCampo(UBound6(glfTabelaCampo, 1)).cdlocal)
            glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >= #" & Format6(DataAdmissao, "mm/dd/yyyy", 0, 0) & "#) "
            glbSQL = glbSQL & " and dtAdmissao <= #" & Format6(DateAdd6("m", 1, DateAdd6("d", -1, DataAdmissao)), "mm/dd/yyyy", 0, 0) & "#"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpConta) Then
                Exit Sub
            End If

            If Not snpConta.EOF Then
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).nrFuncionarios = snpConta("NrFun").Value
            End If

            snpConta.Close()

            ' Rows loaded with reference 0 are flagged; CellValidate refuses to change their
            ' reference, and RowDelete removes them only while another zero row of the same
            ' accounting local remains.
            If glbSnapShot("cdReferencia").Value = 0 Then
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).inOriginalZero = 1
            Else
                glfTabelaCampo(UBound6(glfTabelaCampo, 1)).inOriginalZero = 0
            End If

            glbSnapShot.MoveNext()

        Loop

        glbSnapShot.Close()

        ' RowIndex is parked at 0 before the row count changes, and row 1 is selected only when
        ' the array has at least one row.
        tgrnrCampo.RowIndex = 0
        tgrnrCampo.Rows = UBound6(glfTabelaCampo, 1)

        If UBound6(glfTabelaCampo, 1) > 0 Then
            tgrnrCampo.RowIndex = 1
        End If

        tgrnrCampo.Refresh(0)

        ' An employee-count grouping chosen earlier is reapplied, and the side lists are refreshed
        ' for row 1, which subOrdenarArray selects.
        If glfNumFuncOrdenado = True Then

            subOrdenarArray()
            CarregaListas(1)

        End If

    End Sub

    ''' <summary>
    ''' Appends a default-valued element and grows the grid to match; RowDelete uses it so the grid
    ''' never drops to zero rows.
    ''' </summary>
    Private Sub subIncluiNovaLinha()

        ReDim Preserve glfTabelaCampo(UBound6(glfTabelaCampo, 1) + 1)

        tgrnrCampo.Rows = UBound6(glfTabelaCampo, 1)
        tgrnrCampo.Refresh(0)

    End Sub

    ''' <summary>
    ''' Opens the lookup for the current cell. Column 2 lists vínculos or the sequences of the
    ''' configured indicator, depending on inReferencia; column 3 lists main-organogram nodes below
    ''' level 8 and returns cdLocal. A chosen value is written into the cell, and a TAB is sent to
    ''' leave it.
    ''' </summary>
    Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            DoEvents6()

            If tgrnrCampo.ColumnIndex = 2 Then
                If snpTipoIntegracao("inReferencia").Value = "V" Then
                    ConsultaTabela("Vinculo Empregaticio", "")
                    If glbItemSelect <> "" Then
                        tgrnrCampo.Text = glbItemSelect
                        SendKeys("{TAB}", False)
                        ' glbItemSelect is shared by lookups, so it is reset to keep this
                        ' selection from being read again later.
                        glbItemSelect = Null6
                    End If
                ElseIf snpTipoIntegracao("inReferencia").Value = "I" Then
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect

                    glbTituloConsulta = "Indicador Funcional"
                    glbNomeTabela = "IndicadorFuncionalSequencia"
                    glbCampo = "@nrSequencia dsSequencia"
                    glbTamanhoColunas = "10 15"
                    glbNomeColunas = "[Sequência] [Descrição]"
                    glbRetorno = "nrSequencia"

                    glbSQL = "SELECT nrSequencia, dsSequencia FROM IndicadorFuncionalSequencia WHERE cdIndicador = " & snpTipoIntegracao("cdIndicador").Value
                    glbSQL = glbSQL & " ORDER BY nrSequencia"

                    supConsultaTabela("", Nothing)

                    If glbItemSelect <> "" Then
                        tgrnrCampo.Text = glbItemSelect
                        SendKeys("{TAB}", False)
                        glbItemSelect = Null6
                    End If
                End If
            ElseIf tgrnrCampo.ColumnIndex = 3 Then

                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect

                glbTituloConsulta = "Local de Trabalho no Organograma Principal"
                glbNomeTabela = "Lotacao"
                glbCampo = "cdLotacao @dsLotacao cdLocal Total"
                glbNomeColunas = "[Lotação] [Descrição] [Local] [Vinculados]"
                glbTamanhoColunas = "35 50 7 12"
                glbRetorno = "cdLocal"

                glbSQL = "SELECT cdLotacao, dsLotacao, cdLocal,  "
                ' The Total column shows 'S' when the subquery finds an ICLocalContabil row for
                ' that cdLocal, flagging locations already linked.
                glbSQL = glbSQL & "(Select top 1 'S' as total from ICLocalContabil where ICLocalContabil.cdLocal = Lotacao.cdLocal and nrNivel = (SELECT MAX(cdNivel) FROM NIVEL WHERE cdOrganograma = Lotacao.cdOrganograma)) as Total"
                glbSQL = glbSQL & " FROM Lotacao "
                glbSQL = glbSQL & " where cdOrganograma =" & glbcdOrganogramaPrincipal
                glbSQL = glbSQL & " and nrNivel < 8"
                glbSQL = glbSQL & " ORDER BY cdLotacao"

                ' Cleared first, so a cancelled lookup leaves it empty and nothing is written into
                ' the cell.
                glbItemSelect = ""

                supConsultaTabela("NOVACONSULTA", Nothing)

                If glbItemSelect <> "" Then
                    tgrnrCampo.Text = glbItemSelect
                    glbItemSelect = Null6
                    SendKeys("{TAB}", False)
                End If
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Handles clicks on grid cells. Header clicks on columns 1 and 5 change the ordering, and a
    ''' click on column 6 of a data row inserts a blank copy of that row below it. Any other
    ''' data-row click refreshes the side lists.
    ''' </summary>
    Private Sub tgrnrCampo_ClickOnPoint(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short, ByRef Cancel As Boolean) Handles tgrnrCampo.ClickOnPoint
        Try

            'Verifica Ordenação da Tela
            If chkOrdenaLotacao.Value = 0 Then
                If Row = 0 And col = 1 Then
                    If glfOrdenacao = 1 Then
                        glfOrdenacao = 2
                    Else
                        glfOrdenacao = 1
                    End If
                    If tgrnrCampo.Rows > 0 Then
                        CarregaDados()
                        CarregaListas(1)
                    End If
                End If
            End If

            ' The column-5 header alternates between subOrdenarArray (rows with employees first)
            ' and a reload in query order; glfOrdenaFunc records which comes next.
            If Row = 0 And col = 5 Then

                tgrnrCampo.RowIndex = 0

                If glfOrdenaFunc = True Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    subOrdenarArray()
                    glfOrdenaFunc = False
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Else
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    glfOrdenaFunc = True
                    glfNumFuncOrdenado = False
                    CarregaDados()
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                End If

            End If

            If Row > 0 And col = 6 Then

                locEmCopia = 1

                tgrnrCampo.RowIndex = Row

                ' Shifting runs from the old last element down to the clicked row, each element
                ' moving up one slot, so the clicked row ends up duplicated at Row + 1. For three
                ' rows and a click on row 2, the array grows to 4, element 4 takes element 3 and
                ' element 3 takes element 2.
                ReDim Preserve glfTabelaCampo(UBound6(glfTabelaCampo, 1) + 1)

                For glfIndice = UBound6(glfTabelaCampo, 1) - 1 To tgrnrCampo.RowIndex Step -1
                    glfTabelaCampo(glfIndice + 1) = glfTabelaCampo(glfIndice)
                Next

                tgrnrCampo.Rows = UBound6(glfTabelaCampo, 1)

                ' The copy keeps cdLocalContabil, so it belongs to the same accounting local, and
                ' the rest is cleared; inOriginalZero 0 lets the user set its reference.
                glfTabelaCampo(Row + 1).cdReferencia = 0
                glfTabelaCampo(Row + 1).cdlocal = 0
                glfTabelaCampo(Row + 1).dsLocal = ""
                glfTabelaCampo(Row + 1).inOriginalZero = 0
                glfTabelaCampo(Row + 1).nrFuncionarios = 0

                tgrnrCampo.ColumnIndex = 2
                tgrnrCampo.RowIndex = Row + 1

                ' Rows from the new last one down to the copy are redrawn because their contents
                ' shifted.
                For glfIndice = UBound6(glfTabelaCampo, 1) To tgrnrCampo.RowIndex Step -1
                    tgrnrCampo.RefreshRow = glfIndice
                Next

                tgrnrCampo.Refresh(0)
                tgrnrCampo.RowIndex = Row + 1
                ' Cancel consumes the click, and locEmCopia goes back to 0 so CellValidate checks
                ' duplicates again.
                Cancel = True
                locEmCopia = 0

            ElseIf Row <> 0 Then
                CarregaListas(Row)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the two side lists for a grid row, each ordered by nrNivel. lstLotaPri gets the row's
    ''' work-location node and its ancestors in the main organogram; lstLotaCB gets the accounting
    ''' node and its ancestors in the accounting organogram. Row 0, the header, does nothing.
    ''' </summary>
    Private Sub CarregaListas(ByVal Row As Short)

        Dim locCod As String
        Dim locMascara As String

        Dim Codigo As Short

        locCod = ""
        locMascara = ""

        If Row = 0 Then
            Exit Sub
        End If

        lstLotaPri.Clear()
        ' A row without a work location leaves lstLotaPri empty.
        Codigo = glfTabelaCampo(Row).cdlocal
        If Codigo <> 0 Then

            glbSQL = "Select L.cdLotacao, O.dsMascara from LOTACAO L, ORGANOGRAMA O where L.cdOrganograma = O.cdOrganograma AND O.cdOrganograma = " & glbcdOrganogramaPrincipal & " and cdLocal = " & Val(Codigo)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                locCod = glbSnapShot("cdLotacao").Value
                locMascara = glbSnapShot("dsMascara").Value

                ' supDesceNivelMascara is applied repeatedly, each result added to the IN list,
                ' until the code is one character or shorter; blank results are skipped.
                glbSQL = "Select * from LOTACAO where cdOrganograma = " & glbcdOrganogramaPrincipal & " AND cdLotacao in ('" & locCod & "'"

                Do While Len6(locCod) > 1
                    locCod = supDesceNivelMascara(locCod, locMascara)
                    If Trim(locCod) <> "" Then
                        glbSQL = glbSQL & ",'" & Trim(locCod) & "'"
                    End If
                Loop

                glbSQL = glbSQL & ") ORDER BY nrNivel"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                    Exit Sub
                End If

                Do While Not glbSnapShot.EOF
                    lstLotaPri.AddItem(supEditaMascara(glbSnapShot("cdLotacao").Value, locMascara) & " - " & glbSnapShot("dsLotacao").Value, -1)
                    glbSnapShot.MoveNext()
                Loop

            End If

        End If

        lstLotaCB.Clear()
        ' Rows whose code text has a dash are looked up, and the number before the dash is the
        ' accounting local code; InStr returns a position, so any nonzero result counts as True.
        If InStr(glfTabelaCampo(Row).cdLocalContabil, "-") Then

            Codigo = Mid(glfTabelaCampo(Row).cdLocalContabil, 1, InStr(glfTabelaCampo(Row).cdLocalContabil, "-") - 1)

            ' Finds the level-7 node carrying this accounting local in the competence, together
            ' with the organogram mask stored on ICTipo.
            glbSQL = "SELECT L.cdLotacao, O.dsMascaraOrganograma "
            glbSQL = glbSQL & "  FROM ICLotacaoOrganograma L, ICTIPO O"
            glbSQL = glbSQL & " Where L.cdOrganograma = " & snpTipoIntegracao("cdOrganogramaContabil").Value
            glbSQL = glbSQL & "   AND L.cdLocalContabil = " & Codigo
            glbSQL = glbSQL & "   AND L.nrNivel = 7"
            glbSQL = glbSQL & "   AND L.cdOrganograma = O.cdOrganogramaContabil"
            glbSQL = glbSQL & "   AND L.nrAnoExercicio = O.nrAnoExercicio"
            glbSQL = glbSQL & "   AND L.nrAnoExercicio = " & snpTipoIntegracao("nrAnoExercicio").Value
            glbSQL = glbSQL & "   AND L.nrMesExercicio = " & snpTipoIntegracao("nrMesExercicio").Value

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                locCod = glbSnapShot("cdLotacao").Value
                locMascara = glbSnapShot("dsMascaraOrganograma").Value

                ' The same ancestor walk as for lstLotaPri, built as OR conditions and limited to
                ' the competence and the accounting organogram.
                glbSQL = "Select * from ICLotacaoOrganograma where nrMesExercicio = " & snpTipoIntegracao("nrMesExercicio").Value & " AND nrAnoExercicio = " & snpTipoIntegracao("nrAnoExercicio").Value & " AND cdOrganograma = " & snpTipoIntegracao("cdOrganogramaContabil").Value & " AND (cdLotacao = '" & locCod & "'"

                Do While Len6(locCod) > 1
                    locCod = supDesceNivelMascara(locCod, locMascara)
                    If Trim(locCod) <> "" Then
                        glbSQL = glbSQL & " OR cdLotacao = '" & Trim(locCod) & "'"
                    End If
                Loop

                glbSQL = glbSQL & ") ORDER BY nrNivel"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                    Exit Sub
                End If

                Do While Not glbSnapShot.EOF
                    lstLotaCB.AddItem(supEditaMascara(glbSnapShot("cdLotacao").Value, locMascara) & " - " & glbSnapShot("nmLotacao").Value, -1)
                    glbSnapShot.MoveNext()
                Loop

            End If

        End If

    End Sub

    ''' <summary>
    ''' Removes a row from the array only; the database changes at Grava, which deletes and
    ''' reinserts each accounting local still present. A reference-0 row can go only when
    ''' funValidaDelete finds another one for the same local, which keeps that local in the array so
    ''' Grava still visits it.
    ''' </summary>
    Private Sub tgrnrCampo_RowDelete(ByVal Row As Integer) Handles tgrnrCampo.RowDelete
        Try

            Dim locDeleta As Boolean

            locDeleta = True

            If glfTabelaCampo(Row).cdReferencia = 0 Then
                locDeleta = funValidaDelete(glfTabelaCampo(Row).cdLocalContabil)
            End If

            If locDeleta = False Then
                Exit Sub
            End If

            ' Shifting starts at the grid's current RowIndex and moves later elements down one
            ' slot before the last element is dropped.
            For glfIndice = tgrnrCampo.RowIndex To UBound6(glfTabelaCampo, 1) - 1
                glfTabelaCampo(glfIndice) = glfTabelaCampo(glfIndice + 1)
            Next

            ReDim Preserve glfTabelaCampo(UBound6(glfTabelaCampo, 1) - 1)
            tgrnrCampo.Rows = UBound6(glfTabelaCampo, 1)

            For glfIndice = 1 To tgrnrCampo.Rows
                tgrnrCampo.RefreshRow = glfIndice
            Next

            ' An emptied grid gets one blank row back through subIncluiNovaLinha.
            If UBound6(glfTabelaCampo, 1) = 0 Then
                subIncluiNovaLinha()
            Else
                tgrnrCampo.Rows = UBound6(glfTabelaCampo, 1)
                tgrnrCampo.Refresh(0)
            End If

            tgrnrCampo.ColumnIndex = 2

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text to the virtual grid directly from glfTabelaCampo, with the array index as
    ''' the grid row; column 6 gets no value here.
    ''' </summary>
    Private Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles tgrnrCampo.Fetch
        Try

            Dim Dataaux As String
            Dataaux = "01/" & msknrAnoExercicio.FormattedText

            Select Case col
                Case 1
                    Value = glfTabelaCampo(Row).cdLocalContabil
                Case 2
                    Value = glfTabelaCampo(Row).cdReferencia
                Case 3
                    Value = glfTabelaCampo(Row).cdlocal
                Case 4
                    Value = glfTabelaCampo(Row).dsLocal
                Case 5
                    Value = glfTabelaCampo(Row).nrFuncionarios
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The column-2 tooltip shows the description of the row's reference, looked up as a vínculo or
    ''' as a sequence of the configured indicator according to inReferencia.
    ''' </summary>
    Private Sub tgrnrCampo_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String) Handles tgrnrCampo.FetchToolTip
        Try

            Select Case col
                Case 2
                    If snpTipoIntegracao("inReferencia").Value = "V" Then
                        Value = BuscaDescricao("VinculoEmpregaticio", glfTabelaCampo(Row).cdReferencia, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", "")
                    ElseIf snpTipoIntegracao("inReferencia").Value = "I" Then
                        Value = BuscaDescricao_2("IndicadorFuncionalSequencia", snpTipoIntegracao("cdIndicador").Value, "cdIndicador", glfTabelaCampo(Row).cdReferencia, "nrSequencia", "dsSequencia")
                    End If
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the side lists in step with the selected row.
    ''' </summary>
    Private Sub tgrnrCampo_RowChange() Handles tgrnrCampo.RowChange
        Try

            If tgrnrCampo.Rows > 0 Then
                CarregaListas(tgrnrCampo.RowIndex)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates an edited cell and writes it into glfTabelaCampo, and setting Cancel rejects the
    ''' value. Column 2 holds the reference and column 3 the work location. Afterwards, Grava is
    ''' enabled unless the competence situation is F, E or empty.
    ''' </summary>
    Private Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles tgrnrCampo.CellValidate
        Try

            Dim Delta As Integer

            If Not supValidaCampo(tgrnrCampo) Then
                Exit Sub
            End If

            ' Leaving the cell for the month/year field or the button bar skips validation and
            ' leaves the array unchanged.
            If Me.ActiveControl6 Is msknrAnoExercicio Then
                Exit Sub
            End If

            If Me.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If

            Select Case col
                Case 2
                    If Val(Value) <> 0 Then

                        ' Rows loaded with reference 0 must keep it, so each work location keeps
                        ' one zero-reference row.
                        If glfTabelaCampo(Row).inOriginalZero = 1 Then
                            supSMsgBox("É necessário manter 1 linha com " & If(snpTipoIntegracao("inReferencia").Value = "V", "Vínculo", "Indicador") & " Zero por Local de Trabalho.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        If snpTipoIntegracao("inReferencia").Value = "V" Then

                            glbItemSelect = BuscaDescricao("VinculoEmpregaticio", Value, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", "")

                            If Trim(glbItemSelect & "") = "" Then
                                supSMsgBox("Vínculo Empregatício não cadastrado.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If

                        ElseIf snpTipoIntegracao("inReferencia").Value = "I" Then

                            glbItemSelect = BuscaDescricao_2("IndicadorFuncionalSequencia", snpTipoIntegracao("cdIndicador").Value, "cdIndicador", Value, "nrSequencia", "dsSequencia")

                            If Trim(glbItemSelect & "") = "" Then
                                supSMsgBox("Indicador Funcional não cadastrado.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If

                        End If

                    End If

                    ' A reference is a duplicate when another row has the same reference,
                    ' accounting local and work location; Value is a string compared with the
                    ' Short field by conversion.
                    If locEmCopia = 0 Then
                        For Delta = 1 To UBound6(glfTabelaCampo, 1)
                            If glfTabelaCampo(Delta).cdReferencia = Value And glfTabelaCampo(Delta).cdLocalContabil = glfTabelaCampo(Row).cdLocalContabil And glfTabelaCampo(Delta).cdlocal = glfTabelaCampo(Row).cdlocal And Delta <> Row Then
                                If snpTipoIntegracao("inReferencia").Value = "V" Then
                                    supSMsgBox("Vínculo já informado.", vbExclamation)
                                ElseIf snpTipoIntegracao("inReferencia").Value = "I" Then
                                    supSMsgBox("Indicador já informado.", vbExclamation)
                                End If
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                    End If

                    glfTabelaCampo(Row).cdReferencia = Value
                Case 3

                    ' A zero clears the work location and its description and returns without
                    ' recomputing the Grava state.
                    If Val(Value) = 0 Then
                        glfTabelaCampo(Row).cdlocal = Value
                        glfTabelaCampo(Row).dsLocal = ""
                        tgrnrCampo.RefreshRow = Row
                        Exit Sub
                    End If

                    If locEmCopia = 0 Then
                        For Delta = 1 To UBound6(glfTabelaCampo, 1)
                            ' Same three-field check as for column 2, with the new location in
                            ' place of the row's.
                            If glfTabelaCampo(Delta).cdReferencia = glfTabelaCampo(Row).cdReferencia And glfTabelaCampo(Delta).cdlocal = Value And glfTabelaCampo(Delta).cdLocalContabil = glfTabelaCampo(Row).cdLocalContabil And Delta <> Row Then
                                supSMsgBox("Local de Trabalho já informado.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                    End If

                    ' The location must exist in the main organogram, and its dsLotacao becomes
                    ' the row's description.
                    glbSQL = "SELECT * FROM Lotacao"
                    glbSQL = glbSQL & " WHERE cdLocal = " & Val(Value)
                    glbSQL = glbSQL & " AND cdOrganograma = " & glbcdOrganogramaPrincipal

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma) Then
                        Exit Sub
                    End If

                    If Not glbSnapShot.EOF Then
                        glfTabelaCampo(Row).dsLocal = glbSnapShot("dsLotacao").Value
                    Else
                        supSMsgBox("Local Contábil não cadastrado.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    glfTabelaCampo(Row).cdlocal = Value

                    tgrnrCampo.RefreshRow = Row

            End Select

            ' Combines glfSituacaoCompetencia from the Leave handler with INSITUACAO of the
            ' current ICTipo row.
            If (glfSituacaoCompetencia = "F" Or glfSituacaoCompetencia = "E") Or snpTipoIntegracao("INSITUACAO").Value = "" Then
                sbbButtonBar.ButtonEnabled("Grava") = False
            Else
                sbbButtonBar.ButtonEnabled("Grava") = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Groups rows with employees ahead of rows without, keeping the existing order inside each
    ''' group; it does not sort by the count itself. Counts 0, 5, 0, 2 become 5, 2, 0, 0. The result
    ''' is built in a local array and copied back field by field into the same slots. Row 1 is then
    ''' selected and glfNumFuncOrdenado set.
    ''' </summary>
    Private Sub subOrdenarArray()

        Dim delta As Short
        Dim Indice As Short
        Dim locTabelaCampo() As typLocais

        Indice = 1

        ReDim locTabelaCampo(0)

        For delta = 1 To UBound6(glfTabelaCampo, 1)
            If glfTabelaCampo(delta).nrFuncionarios > 0 Then
                ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) + 1)
                locTabelaCampo(Indice).cdLocalContabil = glfTabelaCampo(delta).cdLocalContabil
                locTabelaCampo(Indice).cdReferencia = glfTabelaCampo(delta).cdReferencia
                locTabelaCampo(Indice).cdlocal = glfTabelaCampo(delta).cdlocal
                locTabelaCampo(Indice).dsLocal = glfTabelaCampo(delta).dsLocal
                locTabelaCampo(Indice).nrFuncionarios = glfTabelaCampo(delta).nrFuncionarios
                locTabelaCampo(Indice).inOriginalZero = glfTabelaCampo(delta).inOriginalZero
                Indice = Indice + 1
            End If
        Next

        For delta = 1 To UBound6(glfTabelaCampo, 1)
            If glfTabelaCampo(delta).nrFuncionarios = 0 Then
                ReDim Preserve locTabelaCampo(UBound6(locTabelaCampo, 1) + 1)
                locTabelaCampo(Indice).cdLocalContabil = glfTabelaCampo(delta).cdLocalContabil
                locTabelaCampo(Indice).cdReferencia = glfTabelaCampo(delta).cdReferencia
                locTabelaCampo(Indice).cdlocal = glfTabelaCampo(delta).cdlocal
                locTabelaCampo(Indice).dsLocal = glfTabelaCampo(delta).dsLocal
                locTabelaCampo(Indice).nrFuncionarios = glfTabelaCampo(delta).nrFuncionarios
                locTabelaCampo(Indice).inOriginalZero = glfTabelaCampo(delta).inOriginalZero
                Indice = Indice + 1
            End If
        Next

        For delta = 1 To UBound6(glfTabelaCampo, 1)
            glfTabelaCampo(delta).cdLocalContabil = locTabelaCampo(delta).cdLocalContabil
            glfTabelaCampo(delta).cdReferencia = locTabelaCampo(delta).cdReferencia
            glfTabelaCampo(delta).cdlocal = locTabelaCampo(delta).cdlocal
            glfTabelaCampo(delta).dsLocal = locTabelaCampo(delta).dsLocal
            glfTabelaCampo(delta).nrFuncionarios = locTabelaCampo(delta).nrFuncionarios
            glfTabelaCampo(delta).inOriginalZero = locTabelaCampo(delta).inOriginalZero
        Next

        tgrnrCampo.Refresh(0)
        tgrnrCampo.RowIndex = 1

        glfNumFuncOrdenado = True

    End Sub

    ''' <summary>
    ''' Counts rows whose code text equals parCd exactly and whose reference is 0, and returns True
    ''' only when there are more than one, so the last zero row of an accounting local cannot be
    ''' deleted. Two such rows give True; one gives False.
    ''' </summary>
    Private Function funValidaDelete(ByVal parCd As String) As Boolean

        Dim Delta As Short
        Dim Contador As Short

        funValidaDelete = False

        Contador = 0

        For Delta = 1 To UBound6(glfTabelaCampo, 1)
            If glfTabelaCampo(Delta).cdLocalContabil = parCd Then
                If glfTabelaCampo(Delta).cdReferencia = 0 Then
                    Contador = Contador + 1
                End If
            End If
        Next

        If Contador > 1 Then
            funValidaDelete = True
        End If

    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' One grid row: cdLocalContabil is column 1, cdReferencia column 2, cdlocal column 3, dsLocal
    ''' column 4 and nrFuncionarios column 5.
    ''' </summary>
    Friend Structure typLocais
        ''' <summary>
        ''' "code-name" text; the code before the first dash is what Grava writes to
        ''' ICLocalContabil.
        ''' </summary>
        Dim cdLocalContabil As String
        Dim cdReferencia As Short
        Dim cdlocal As Short
        Dim dsLocal As String
        Dim nrFuncionarios As Short
        ''' <summary>
        ''' 1 when the row came from the database with reference 0; CellValidate blocks reference
        ''' changes on such rows.
        ''' </summary>
        Dim inOriginalZero As Short 'Controle para Zero
    End Structure

End Class
