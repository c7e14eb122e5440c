' Lets the user relate the entity's revenue or expense accounts to SIOPS natures for a chosen
' reference bimester. When the SIOPS code field loses focus, its code is padded, masked and
' checked against the nature catalog. Saving walks the selected grid rows inside one transaction,
' deleting and reinserting each relationship for a vigency date built from the bimester combo and
' the exercise year. The type combo (index 0 revenue, otherwise expense) decides the masks,
' tables, captions and filters, so subVerificaCampos has to run after it changes to keep captions,
' filters and grids in step.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmRelacionaNaturezasSIOPS
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Strips the mask, pads with zeros on the right, applies the mask again, then looks up the
    ''' description. Example for revenue: typed "1112" becomes "1112000000", which is shown as
    ''' "1.1.12.00.00.00".
    ''' </summary>
    Private Sub mskcdNaturezaSIOPS_Leave() Handles mskcdNaturezaSIOPS.Leave

        Dim shtErro As Short
        Dim objCont As New clsContainer

        If supValidaCampo(mskcdNaturezaSIOPS) Then
            ' If the value is zero or not numeric, nothing else runs and the text stays as typed.
            If Val(mskcdNaturezaSIOPS.Text) > 0 Then

                mskcdNaturezaSIOPS.Text = supTiraMascara(mskcdNaturezaSIOPS.Text, shtErro)

                If cboTipoNatureza.ListIndex = 0 Then
                    ' Trailing zeros let the user type only the leading levels. The count of digit
                    ' positions comes from the mask with its dots removed, which gives 10 here.
                    Do While VB6Methods.Len6(mskcdNaturezaSIOPS.Text) < VB6Methods.Len6(Replace("#.#.##.##.##.##", ".", ""))
                        mskcdNaturezaSIOPS.Text &= "0"
                    Loop
                    mskcdNaturezaSIOPS.Text = supEditaMascara(mskcdNaturezaSIOPS.Text, "#.#.##.##.##.##")
                Else
                    ' For expenses, a code starting with 8 gets the longer mask, with one more
                    ' two-digit level (12 digits). Other codes use the same 10-digit layout as
                    ' revenue.
                    If Val(Strings.Left(mskcdNaturezaSIOPS.Text, 1)) <> 8 Then
                        Do While VB6Methods.Len6(mskcdNaturezaSIOPS.Text) < VB6Methods.Len6(Replace("#.#.##.##.##.##", ".", ""))
                            mskcdNaturezaSIOPS.Text &= "0"
                        Loop
                    Else
                        Do While VB6Methods.Len6(mskcdNaturezaSIOPS.Text) < VB6Methods.Len6(Replace("#.#.##.##.##.##.##", ".", ""))
                            mskcdNaturezaSIOPS.Text &= "0"
                        Loop
                    End If
                    ' The mask chosen here must match the padding length used above. Both are
                    ' decided by the first character of the text.
                    mskcdNaturezaSIOPS.Text = supEditaMascara(mskcdNaturezaSIOPS.Text, If(Strings.Left(mskcdNaturezaSIOPS.Text, 1) <> "8", "#.#.##.##.##.##", "#.#.##.##.##.##.##"))
                End If

                ' Passes type 1 for revenue and 2 for expense. The bimester combo value scopes the
                ' lookup.
                objCont = fugRetornaDescricaoNaturezaSIOPS(If(cboTipoNatureza.ListIndex = 0, 1, 2), fugRetornaValorCombo(cboDtBimestreReferencia), mskcdNaturezaSIOPS.Text)

                ' When the code is not found, a warning is shown and focus returns to the field,
                ' with the padded and masked text left in place.
                If objCont.EOF Then
                    If cboTipoNatureza.ListIndex = 0 Then
                        supSMsgBox("Natureza de Receita do SIOPS não cadastrada.", vbExclamation)
                    Else
                        supSMsgBox("Natureza de Despesa do SIOPS não cadastrada.", vbExclamation)
                    End If
                    supVoltaCampo(mskcdNaturezaSIOPS)
                    objCont = Nothing
                    Exit Sub
                Else
                    ' The description shown on the field comes from the lookup's dsNatureza
                    ' column.
                    mskcdNaturezaSIOPS.Description = objCont.FieldByName("dsNatureza").AsString
                End If
            End If
        End If

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Call subGravar()

    End Sub

    ''' <summary>
    ''' Persists every selected grid row as one unit of work. It needs at least one row with
    ''' Selecionado set, and the form stays disabled while rows are written.
    ''' </summary>
    Private Sub subGravar()
        On Error GoTo TrataErro

        If Not glfGridRelacionamentoEntidade.Dados.Locate("Selecionado", True) Then
            supSMsgBox("Selecione ao menos um registro para efetuar a gravação.", vbInformation)
            Exit Sub
        End If

        Me.Enabled = False

        With glfBarraProgresso
            .BarraProgressoVisivel = True
            .BotaoCancela = False
            .TipoImagem = enuImagemProgresso.Relogio
            .Titulo = "Aguarde"
            .Mensagem(1) = "Gravando relacionamentos selecionados"
            .ValorMinimo = 0
            .ValorMaximo = 100
            .Valor = 0
        End With

        Me.ZOrder(0)

        ' The progress maximum is the row count taken before the filter is applied. The bar then
        ' advances once for each row the loop visits.
        glfBarraProgresso.ValorMaximo = glfGridRelacionamentoEntidade.Dados.Count

        glfBarraProgresso.MostraJanela()

        ' The transaction opens before any DELETE or INSERT, so a failure anywhere below rolls
        ' back every row written in this save.
        sugBeginTrans()

        ' Keeps only rows whose Selecionado equals -1 (True in VB) and orders them by cdConta, so
        ' the writes follow account order.
        glfGridRelacionamentoEntidade.Dados.FilterFields = "Selecionado"
        glfGridRelacionamentoEntidade.Dados.OrderBy("cdConta")
        glfGridRelacionamentoEntidade.Dados.Filter.FieldByName("Selecionado").AsInteger = -1
        glfGridRelacionamentoEntidade.Dados.FilterApply()

        glfGridRelacionamentoEntidade.Dados.MoveFirst()

        Do While Not glfGridRelacionamentoEntidade.Dados.EOF

            If glfGridRelacionamentoEntidade.Dados.FieldByName("Selecionado").Value Then

                If cboTipoNatureza.ListIndex = 0 Then

                    ' Delete followed by insert replaces any existing relationship for this
                    ' account at the vigency date. That date is day 01 of the month given by the
                    ' bimester combo value in the exercise year; for example, value 5 yields
                    ' "01/5/" plus glbExercicio.
                    glbSQL = "DELETE FROM NaturezaReceitaRelacSIOPS"
                    glbSQL &= " WHERE dtVigencia = " & funSQLAjustaData("01/" & fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & glbExercicio)
                    glbSQL &= "   AND cdReceita = " & glfGridRelacionamentoEntidade.Dados.FieldByName("cdConta").AsInteger
                    ' The subquery limits the delete to the newest revenue vigency whose
                    ' dtReferencia is on or before the vigency date. It reads from the PPA
                    ' database whose name starts with glbPrefixoPPA.
                    glbSQL &= "   AND idNaturezaReceitaVigenciaSIOPS = (SELECT MAX(idNaturezaReceitaVigenciaSIOPS) "
                    glbSQL &= "                                         FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaReceitaVigenciaSIOPS vigencia"
                    glbSQL &= "                                         WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & glbExercicio) & ")"
                    ' A failed statement jumps to TrataErro, which rolls back all earlier rows as
                    ' well.
                    If Not supExecutaSQL(glbSQL, 0, glbDataBasePAODBC) Then GoTo TrataErro

                    ' If the row's SIOPS code is blank, only the delete runs, so the account ends
                    ' up unrelated.
                    If Trim(glfGridRelacionamentoEntidade.Dados.FieldByName("cdNaturezaSIOPS").AsString) <> "" Then

                        glbSQL = "INSERT INTO NaturezaReceitaRelacSIOPS (dtVigencia, cdReceita, cdNaturezaReceitaSIOPS, idNaturezaReceitaVigenciaSIOPS) VALUES"
                        glbSQL &= " ("
                        glbSQL &= funSQLAjustaData("01/" & fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & glbExercicio)
                        glbSQL &= ", " & glfGridRelacionamentoEntidade.Dados.FieldByName("cdConta").AsInteger
                        glbSQL &= ", " & funSQLAjustaString(glfGridRelacionamentoEntidade.Dados.FieldByName("cdNaturezaSIOPS").AsString)
                        ' The vigency id inserted comes from the grid row, not from the MAX
                        ' subquery used in the delete.
                        glbSQL &= ", " & glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaReceitaVigenciaSIOPS").AsInteger
                        glbSQL &= " )"
                        If Not supExecutaSQL(glbSQL, 0, glbDataBasePAODBC) Then GoTo TrataErro

                    End If

                Else
                    ' Mirrors the revenue branch, using the expense relationship and vigency
                    ' tables and keying on cdDespesa.
                    glbSQL = "DELETE FROM NaturezaDespesaRelacSIOPS"
                    glbSQL &= " WHERE dtVigencia = " & funSQLAjustaData("01/" & fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & glbExercicio)
                    glbSQL &= "   AND NaturezaDespesaRelacSIOPS.idNaturezaDespesaVigenciaSIOPS = (SELECT MAX(idNaturezaDespesaVigenciaSIOPS) "
                    glbSQL &= "                                                                   FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaVigenciaSIOPS vigencia"
                    glbSQL &= "                                                                    WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & glbExercicio) & ")"
                    glbSQL &= "   AND cdDespesa = " & glfGridRelacionamentoEntidade.Dados.FieldByName("cdConta").AsInteger
                    If Not supExecutaSQL(glbSQL, 0, glbDataBasePAODBC) Then GoTo TrataErro

                    If Trim(glfGridRelacionamentoEntidade.Dados.FieldByName("cdNaturezaSIOPS").AsString) <> "" Then

                        glbSQL = "INSERT INTO NaturezaDespesaRelacSIOPS (dtVigencia, cdDespesa, cdNaturezaDespesaSIOPS, idNaturezaDespesaVigenciaSIOPS) VALUES"
                        glbSQL &= " ("
                        glbSQL &= funSQLAjustaData("01/" & fugRetornaValorCombo(cboDtBimestreReferencia) & "/" & glbExercicio)
                        glbSQL &= ", " & glfGridRelacionamentoEntidade.Dados.FieldByName("cdConta").AsInteger
                        glbSQL &= ", " & funSQLAjustaString(glfGridRelacionamentoEntidade.Dados.FieldByName("cdNaturezaSIOPS").AsString)
                        glbSQL &= ", " & glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaDespesaVigenciaSIOPS").AsInteger
                        glbSQL &= " )"
                        If Not supExecutaSQL(glbSQL, 0, glbDataBasePAODBC) Then GoTo TrataErro

                    End If

                End If

            End If

            ' Advances for every visited row, whether or not anything was written for it.
            glfBarraProgresso.Valor += 1

            glfGridRelacionamentoEntidade.Dados.MoveNext()

        Loop

        ' Commits only after the loop finishes with no statement failing.
        sugCommitTrans()

        glfBarraProgresso.EscondeJanela()
        ' After hiding the progress window, a fresh progress object replaces the old one. The
        ' error path does the same.
        glfBarraProgresso = New clsProgresso

        supSMsgBox("Relacionamentos gravados com sucesso.", vbInformation)

        ' Clears the form after a successful save.
        supLimpaForm(Me)

        Me.Enabled = True

        Exit Sub

TrataErro:
        sugRollback()
        glfBarraProgresso.EscondeJanela()
        glfBarraProgresso = New clsProgresso
        ' The translated error text gets the failing line number added when Erl reports one.
        supSMsgBox(supRetornaErroTraduzido(Err, True) & If(Erl() > 0, vbNewLine & "Linha: " & Erl(), ""), vbCritical)

    End Sub

    ''' <summary>
    ''' Resets to revenue, the first bimester and the first relationship option. subVerificaCampos
    ''' then rebuilds captions and filters and empties the grids, and saving stays off until
    ''' something enables it again.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        supLimpaObjetosForm(Me)
        If glfFiltro IsNot Nothing Then
            glfFiltro.subClear()
        End If

        cboTipoNatureza.ListIndex = 0
        cboDtBimestreReferencia.ListIndex = 0
        optRelacionamento.Item(0).Value = True

        subVerificaCampos()

        TabPrincipal.Tab = 0

        lblRegistros.Caption = ""

        subLimpaGrid()

        sbbButtonBar.ButtonEnabled("Grava") = False

    End Sub

    ''' <summary>
    ''' Each grid is emptied only if it exists. Atualiza redraws it after DeleteAll.
    ''' </summary>
    Private Sub subLimpaGrid()

        If Not (glfGridRelacionamentoEntidade Is Nothing) Then
            glfGridRelacionamentoEntidade.Dados.DeleteAll()
            glfGridRelacionamentoEntidade.Atualiza()
        End If

        If Not (glfGridRelecionamentosEfetuados Is Nothing) Then
            glfGridRelecionamentosEfetuados.Dados.DeleteAll()
            glfGridRelecionamentosEfetuados.Atualiza()
        End If

    End Sub

    ''' <summary>
    ''' Clears the code field and the record count, then sets expense captions for index 1 and
    ''' revenue captions for any other index. Filters are rebuilt before the grids are emptied, so
    ''' no stale rows stay under the new type.
    ''' </summary>
    Private Sub subVerificaCampos()

        mskcdNaturezaSIOPS.Text = ""
        lblRegistros.Caption = ""

        If cboTipoNatureza.ListIndex = 1 Then
            fraFiltroNaturezaSIOPS.Caption = "Despesas da Entidade relacionadas a partir de Natureza de Despesa do SIOPS"
            fraNaturezaDespesa.Caption = "Despesas da Entidade a serem relacionadas"
            trgRelacionamentoEntidade.Header = "Despesas da Entidade x Natureza de Despesa SIOPS"
            trgRelecionamentosEfetuados.Header = "Despesas da Entidade"
            mskcdNaturezaSIOPS.Caption = "Natureza da Despesa SIOPS:"
        Else
            fraFiltroNaturezaSIOPS.Caption = "Receitas da Entidade relacionadas a partir de Natureza de Receita do SIOPS"
            fraNaturezaDespesa.Caption = "Receitas da Entidade a serem relacionadas"
            trgRelacionamentoEntidade.Header = "Receitas da Entidade x Natureza de Receita SIOPS"
            trgRelecionamentosEfetuados.Header = "Receitas da Entidade"
            mskcdNaturezaSIOPS.Caption = "Natureza da Receita SIOPS:"
        End If

        Call SubCriaFiltros()
        subLimpaGrid()

    End Sub

    ''' <summary>
    ''' Only "Relacionamento Automático" is handled. Focus returns to the type combo after a
    ''' successful run or an unrecognised event, but not when the year check stops the run or the
    ''' automatic routine returns False.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try
            Select Case parEvento

                Case "Relacionamento Automático"
                    ' Stops the automatic run with an explanation when the type combo value is 0
                    ' and the exercise is the one the message names; that case must be related by
                    ' hand.
                    If fugRetornaValorCombo(cboTipoNatureza) = 0 And glbExercicio = 2018 Then
                        supSMsgBox("A STN - Secretaria do Tesouro Nacional através da portaria STN/SOF nº 5, de 25 de agosto de 2015, alterou a Estrutura das Naturezas da Receita para o exercício de 2018." & vbNewLine & vbNewLine & "Em razão desta alteração o relacionamento das Naturezas de Receita em 2018 deverá ser feito de forma manual.", vbExclamation)
                        Exit Sub
                    End If

                    If Not funRelacionamentoAutomatico() Then
                        Exit Sub
                    End If
            End Select

            supVoltaCampo(cboTipoNatureza)

        Catch ex As Exception
            ' The Catch block builds its message from Err rather than from ex.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Returns one ".00" for each level beyond 7 (revenue) or 6 (expense). Example: 9 revenue
    ''' levels give ".00.00". With the base count or fewer, the loop never runs and the result is
    ''' empty.
    ''' </summary>
    Private Function funRetornaMascaraFaltante(ByVal parTipoMascara As enuMascara) As String

        Dim intI As Short

        funRetornaMascaraFaltante = ""

        If parTipoMascara = enuMascara.enumsk_Receita Then
            For intI = 1 To fugObterNumeroNiveisNaturezaReceita() - 7
                funRetornaMascaraFaltante = funRetornaMascaraFaltante & ".00"
            Next intI
        Else
            For intI = 1 To fugObterNumeroNiveisNaturezaDespesa() - 6
                funRetornaMascaraFaltante = funRetornaMascaraFaltante & ".00"
            Next intI
        End If

    End Function

End Class
