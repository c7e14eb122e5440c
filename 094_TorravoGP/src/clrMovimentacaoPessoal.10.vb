' Part of the personnel-movement controller: it collects branch and local transfer history within
' a date range into the work table named by locNomeTabela, and provides form helpers around that
' report. Each transfer routine runs two statements that share the same column list. The first
' statement to succeed creates the table with SELECT ... INTO and sets locTMPCriado, and every
' later statement appends with INSERT INTO, so the flag must persist across calls. Other routines
' grow the arrays behind the grids, append entity and motive criteria to glbSQL, reset one slot of
' the level-totals table, clear the form, and toggle every selection in two list boxes on
' double-click.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentacaoPessoal
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Collects transfers with TpTransferencia "F" in the period as InTipo "L" rows. The first
    ''' query places each transfer under the lotação of the employee's current cdLocal with InCedido
    ''' 0. The second places the same transfer under the lotação of the origin local (CdLocalTransf)
    ''' with InCedido 1. So one transfer can yield two rows.
    ''' </summary>
    Private Sub Inclui_Transf_Filial()

        Dim locNivelNorm As Short

        ' A zero organogram is replaced by the main one and written back into
        ' dadosSelecaoFuncionario, so every later query in the run uses that value too.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        'mascara que esta sendo utilizada
        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        ' The header level is the larger of the totalization and page-break levels, e.g. 3 and 2
        ' give 3; equal values give that common value.
        If (dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina) Then
            locNivelNorm = dadosSelecaoFuncionario.nrNivelTotalizacao
        Else
            locNivelNorm = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If

        locNivelCabecalho = locNivelNorm

        LocTamanhoMascara = 0
        If (locNivelCabecalho > 0) Then
            ' LocTamanhoMascara becomes the length of the lotação code built for the header level,
            ' e.g. a 5-character code makes x the first 5 characters of cdLotacao, so rows can be
            ' grouped at that level.
            LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If
        'monta lotacao para apenas a totalizacao obrigatoria

        On Error Resume Next


        ' When the work table already exists the statement starts with INSERT INTO; otherwise an
        ' INTO clause after the select list creates it. Both forms use the same column list so
        ' later inserts line up with the created table.
        glbSQL = ""
        If locTMPCriado Then
            glbSQL = "INSERT INTO " & locNomeTabela & " "
        End If
        glbSQL = glbSQL & "SELECT ""L"" as InTipo, Lotacao.cdLotacao,"
        ' Column x exists only when a header level is set, so the shape of the work table follows
        ' the level in force when the table was created.
        If (locNivelCabecalho > 0) Then
            glbSQL = glbSQL & " left$(Lotacao.cdLotacao, " & CStr(LocTamanhoMascara) & ") as x, "
        End If

        glbSQL = glbSQL & " Pessoa.Nmfuncionario, "
        glbSQL = glbSQL & " Funcionario.dtAdmissao, "
        glbSQL = glbSQL & " Funcionario.CdMatricula, Funcionario.SqContrato,"
        glbSQL = glbSQL & " HistoricoLotacao.DtTransferencia AS DtInicio,"
        glbSQL = glbSQL & " NULL AS DtFim,"
        glbSQL = glbSQL & " HistoricoLotacao.cdLocalTransf as cdLocalOrigem,"
        glbSQL = glbSQL & " Funcionario.cdLocal as cdLocalCedencia,"
        glbSQL = glbSQL & " 0 as cdEntidade, "
        glbSQL = glbSQL & " 0 As InCedido, 0 as InPagamento,"
        glbSQL = glbSQL & " 0 As cdMatriculaEntidade, 0 AS sqContratoEntidade,"
        glbSQL = glbSQL & " cdTipoDesligamento AS cdAfastamento,"
        glbSQL = glbSQL & " NULL AS dsObservacao"
        If Not locTMPCriado Then
            glbSQL = glbSQL & " INTO " & locNomeTabela
        End If

        glbSQL = glbSQL & " FROM Funcionario, Pessoa, Local, Lotacao, HistoricoLotacao"
        glbSQL = glbSQL & " WHERE Funcionario.CdLocal = Local.cdLocal"
        glbSQL = glbSQL & " AND   Local.cdLocal = Lotacao.cdLocal"
        glbSQL = glbSQL & " AND   Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL & " AND  (HistoricoLotacao.CdMatricula = Funcionario.CdMatricula"
        glbSQL = glbSQL & " AND   HistoricoLotacao.SqContrato = Funcionario.SqContrato)"
        glbSQL = glbSQL & " AND  (HistoricoLotacao.TpTransferencia=""F"")"
        glbSQL = glbSQL & " AND   HistoricoLotacao.DtTransferencia"
        ' The # delimiters around mm/dd/yyyy dates form Jet/Access date literals, so the period
        ' bounds are read month-first regardless of locale.
        glbSQL = glbSQL & " Between #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0)
        glbSQL = glbSQL & "# AND #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
        ' Appends the employee selection criteria built from locTabelaWork and
        ' dadosSelecaoFuncionario.
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
        ' For any work table other than Funcionario, the assembled statement is replaced by the
        ' rewritten text returned from subTabWorkFuncionarioSubstituicao.
        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        ' Because of On Error Resume Next, a failing Execute does not raise. The outcome is only
        ' visible through Err.Number below.
        glbDataBaseEmpresa.Execute(glbSQL, Nothing)

        ' Only a successful statement marks the table as created. If the first query fails, the
        ' second one still takes the SELECT ... INTO form.
        If Err.Number = 0 Then
            locTMPCriado = True
        End If

        glbSQL = ""
        If locTMPCriado Then
            glbSQL = "INSERT INTO " & locNomeTabela & " "
        End If
        glbSQL = glbSQL & "SELECT ""L"" as InTipo, Lotacao.cdLotacao,"
        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & " left$(Lotacao.cdLotacao, " & CStr(LocTamanhoMascara) & ") as x, "
        End If

        glbSQL = glbSQL & " Pessoa.Nmfuncionario, "
        glbSQL = glbSQL & " Funcionario.dtAdmissao, "
        glbSQL = glbSQL & " Funcionario.CdMatricula, Funcionario.SqContrato,"
        glbSQL = glbSQL & " HistoricoLotacao.DtTransferencia AS DtInicio,"
        glbSQL = glbSQL & " NULL AS DtFim,"
        glbSQL = glbSQL & " HistoricoLotacao.cdLocalTransf as cdLocalOrigem,"
        glbSQL = glbSQL & " Funcionario.cdLocal as cdLocalCedencia,"
        glbSQL = glbSQL & " 0 as cdEntidade, "
        ' InCedido 1 distinguishes the origin-side rows of this second query from the current-side
        ' rows above.
        glbSQL = glbSQL & " 1 As InCedido, 0 as InPagamento,"
        glbSQL = glbSQL & " 0 As cdMatriculaEntidade, 0 AS sqContratoEntidade,"
        glbSQL = glbSQL & " cdTipoDesligamento AS cdAfastamento,"
        glbSQL = glbSQL & " NULL AS dsObservacao"
        If Not locTMPCriado Then
            glbSQL = glbSQL & " INTO " & locNomeTabela
        End If

        glbSQL = glbSQL & " FROM Funcionario, Pessoa, Local, Lotacao, HistoricoLotacao"
        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL & " AND  (HistoricoLotacao.CdMatricula = Funcionario.CdMatricula"
        glbSQL = glbSQL & " AND   HistoricoLotacao.SqContrato = Funcionario.SqContrato)"
        glbSQL = glbSQL & " AND   Local.cdLocal = Lotacao.cdLocal"
        ' Lotacao is reached through the transfer's origin local, not the employee's current
        ' local, so this row is filed under the lotação left behind.
        glbSQL = glbSQL & " AND   HistoricoLotacao.CdLocalTransf = Local.cdLocal"
        glbSQL = glbSQL & " AND   (HistoricoLotacao.TpTransferencia=""F"")"
        glbSQL = glbSQL & " AND HistoricoLotacao.DtTransferencia"
        glbSQL = glbSQL & " Between #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0)
        glbSQL = glbSQL & "# AND #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        ' The result of this statement is not checked and locTMPCriado is not updated afterwards.
        glbDataBaseEmpresa.Execute(glbSQL, Nothing)


    End Sub

    ''' <summary>
    ''' Same two-query scheme as Inclui_Transf_Filial, but it selects TpTransferencia "L", tags the
    ''' rows InTipo "T", and fixes cdAfastamento at 0 instead of taking cdTipoDesligamento.
    ''' </summary>
    Private Sub Inclui_Transf_Local()

        Dim locNivelNorm As Short

        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        'mascara que esta sendo utilizada
        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        If (dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina) Then
            locNivelNorm = dadosSelecaoFuncionario.nrNivelTotalizacao
        Else
            locNivelNorm = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If

        locNivelCabecalho = locNivelNorm

        LocTamanhoMascara = 0
        If (locNivelCabecalho > 0) Then
            LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If
        'monta lotacao para apenas a totalizacao obrigatoria

        On Error Resume Next


        glbSQL = ""
        If locTMPCriado Then
            glbSQL = "INSERT INTO " & locNomeTabela & " "
        End If
        glbSQL = glbSQL & "SELECT ""T"" as InTipo, Lotacao.cdLotacao,"
        If (locNivelCabecalho > 0) Then
            glbSQL = glbSQL & " left$(Lotacao.cdLotacao, " & CStr(LocTamanhoMascara) & ") as x, "
        End If

        glbSQL = glbSQL & " Pessoa.Nmfuncionario, "
        glbSQL = glbSQL & " Funcionario.dtAdmissao, "
        glbSQL = glbSQL & " Funcionario.CdMatricula, Funcionario.SqContrato,"
        glbSQL = glbSQL & " HistoricoLotacao.DtTransferencia AS DtInicio,"
        glbSQL = glbSQL & " NULL AS DtFim,"
        glbSQL = glbSQL & " HistoricoLotacao.cdLocalTransf as cdLocalOrigem,"
        glbSQL = glbSQL & " Funcionario.cdLocal as cdLocalCedencia,"
        glbSQL = glbSQL & " 0 as cdEntidade, "
        glbSQL = glbSQL & " 0 As InCedido, 0 as InPagamento,"
        glbSQL = glbSQL & " 0 As cdMatriculaEntidade, 0 AS sqContratoEntidade,"
        glbSQL = glbSQL & " 0 AS cdAfastamento,"
        glbSQL = glbSQL & " NULL AS dsObservacao"
        If Not locTMPCriado Then
            glbSQL = glbSQL & " INTO " & locNomeTabela
        End If

        glbSQL = glbSQL & " FROM Funcionario, Pessoa, Local, Lotacao, HistoricoLotacao"
        glbSQL = glbSQL & " WHERE Funcionario.CdLocal = Local.cdLocal"
        glbSQL = glbSQL & " AND   Local.cdLocal = Lotacao.cdLocal"
        glbSQL = glbSQL & " AND   Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL & " AND  (Funcionario.CdMatricula = HistoricoLotacao.CdMatricula"
        glbSQL = glbSQL & " AND   Funcionario.SqContrato = HistoricoLotacao.SqContrato)"
        glbSQL = glbSQL & " AND  (HistoricoLotacao.TpTransferencia=""L"")"
        glbSQL = glbSQL & " AND   HistoricoLotacao.DtTransferencia"
        glbSQL = glbSQL & " Between #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0)
        glbSQL = glbSQL & "# AND #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        glbDataBaseEmpresa.Execute(glbSQL, Nothing)

        ' As in the branch routine, only success here switches the second statement and any later
        ' routine to INSERT INTO.
        If Err.Number = 0 Then
            locTMPCriado = True
        End If

        glbSQL = ""
        If locTMPCriado Then
            glbSQL = "INSERT INTO " & locNomeTabela & " "
        End If
        glbSQL = glbSQL & "SELECT ""T"" as InTipo, Lotacao.cdLotacao,"
        If locNivelCabecalho > 0 Then
            glbSQL = glbSQL & " left$(Lotacao.cdLotacao, " & CStr(LocTamanhoMascara) & ") as x, "
        End If

        glbSQL = glbSQL & " Pessoa.Nmfuncionario, "
        glbSQL = glbSQL & " Funcionario.dtAdmissao, "
        glbSQL = glbSQL & " Funcionario.CdMatricula, Funcionario.SqContrato,"
        glbSQL = glbSQL & " HistoricoLotacao.DtTransferencia AS DtInicio,"
        glbSQL = glbSQL & " NULL AS DtFim,"
        glbSQL = glbSQL & " HistoricoLotacao.cdLocalTransf as cdLocalOrigem,"
        glbSQL = glbSQL & " Funcionario.cdLocal as cdLocalCedencia,"
        glbSQL = glbSQL & " 0 as cdEntidade, "
        glbSQL = glbSQL & " 1 As InCedido, 0 as InPagamento,"
        glbSQL = glbSQL & " 0 As cdMatriculaEntidade, 0 AS sqContratoEntidade,"
        glbSQL = glbSQL & " 0 AS cdAfastamento,"
        glbSQL = glbSQL & " NULL AS dsObservacao"
        If Not locTMPCriado Then
            glbSQL = glbSQL & " INTO " & locNomeTabela
        End If

        glbSQL = glbSQL & " FROM Funcionario, Pessoa, Local, Lotacao, HistoricoLotacao"
        glbSQL = glbSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
        glbSQL = glbSQL & " AND  (Funcionario.CdMatricula = HistoricoLotacao.CdMatricula"
        glbSQL = glbSQL & " AND   Funcionario.SqContrato = HistoricoLotacao.SqContrato)"
        glbSQL = glbSQL & " AND   Local.cdLocal = Lotacao.cdLocal"
        glbSQL = glbSQL & " AND   HistoricoLotacao.CdLocalTransf = Local.cdLocal"
        glbSQL = glbSQL & " AND  (HistoricoLotacao.TpTransferencia=""L"")"
        glbSQL = glbSQL & " AND HistoricoLotacao.DtTransferencia"
        glbSQL = glbSQL & " Between #" & VB6Methods.Format6(LocDataInicio, "mm/dd/yyyy", 0, 0)
        glbSQL = glbSQL & "# AND #" & VB6Methods.Format6(LocDataFim, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        glbDataBaseEmpresa.Execute(glbSQL, Nothing)


    End Sub

    ''' <summary>
    ''' Grows LocVerbas by one element, keeping its contents, and sets the grid row count to the new
    ''' upper bound. After ReDim LocVerbas(0), one call gives indices 0..1 and a one-row grid.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve LocVerbas(VB6ArrayMethods.UBound6(LocVerbas, 1) + 1)
        trgVerbas.Rows = VB6ArrayMethods.UBound6(LocVerbas, 1)
        trgVerbas.Refresh(0)

    End Sub
    ''' <summary>
    ''' Same growth step for LocVerbas1 and its grid trgVerbas1.
    ''' </summary>
    Private Sub IncluiNovaLinha1()

        ReDim Preserve LocVerbas1(VB6ArrayMethods.UBound6(LocVerbas1, 1) + 1)
        trgVerbas1.Rows = VB6ArrayMethods.UBound6(LocVerbas1, 1)
        trgVerbas1.Refresh(0)

    End Sub
    ''' <summary>
    ''' Same growth step for locCID and trgCID.
    ''' </summary>
    Private Sub IncluiNovaLinhaCID()

        ReDim Preserve locCID(VB6ArrayMethods.UBound6(locCID, 1) + 1)
        trgCID.Rows = VB6ArrayMethods.UBound6(locCID, 1)
        trgCID.Refresh(0)

    End Sub
    ''' <summary>
    ''' Appends an OR chain of the selected entities to glbSQL, opened by " and (" and closed by
    ''' ")". For example, selected items starting "0003" and "0010" produce " and ( cdEntidade =3 OR
    ''' cdEntidade =10)".
    ''' </summary>
    Private Sub IncluiSQLEntidade()

        Dim X As Short
        Dim locIndice As Short

        X = 0
        For locIndice = 0 To lstEntidades.ListCount - 1
            If lstEntidades.Selected(locIndice) Then
                ' X acts as a flag. Assigning True stores -1, which is nonzero, so every selected
                ' item after the first is prefixed with OR.
                If X Then
                    glbSQL = glbSQL & " OR"
                Else
                    glbSQL = glbSQL & " and ("
                    X = True
                End If

                ' The entity code is read from the first four characters of the list text and
                ' converted with CShort, which drops leading zeros.
                glbSQL = glbSQL & " cdEntidade =" & CStr(CShort(Mid(lstEntidades.List(locIndice), 1, 4)))
            End If
        Next

        glbSQL = glbSQL & ")"

    End Sub
    ''' <summary>
    ''' Appends selected motive codes, taken from the first two characters of each item, as an OR
    ''' chain. It adds no leading AND and no parentheses, so the surrounding text already in glbSQL
    ''' decides how the chain groups.
    ''' </summary>
    Private Sub IncluiSQLMotivo()

        Dim X As Short
        Dim locIndice As Short

        X = 0
        For locIndice = 0 To lstMotivoCedencia.ListCount - 1
            If lstMotivoCedencia.Selected(locIndice) Then
                If X Then
                    glbSQL = glbSQL & " OR"
                Else
                    X = True
                End If

                glbSQL = glbSQL & " cdAfastamento =" & CStr(CShort(Mid(lstMotivoCedencia.List(locIndice), 1, 2)))
            End If
        Next

    End Sub
    ''' <summary>
    ''' Resets slot Nivel of locTabNiveis. A nonzero ZeraNivel blanks the slot's identity. Otherwise
    ''' the slot takes its code and label from the current row of snpControleQuebra, with the label
    ''' formatted as masked code, "-", then nmLotacao. In both cases all accumulators are cleared.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(Nivel As Short, ZeraNivel As Short)

        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).Nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            ' LocMascara must already hold the mask for the organogram, as set by the transfer
            ' routines, for the label to be formatted correctly.
            locTabNiveis(Nivel).Nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If


        locTabNiveis(Nivel).reglidos = Nothing
        locTabNiveis(Nivel).ValAnt = Nothing
        locTabNiveis(Nivel).ValAtu = Nothing
        locTabNiveis(Nivel).valor1 = Nothing
        locTabNiveis(Nivel).valor2 = Nothing
        locTabNiveis(Nivel).valor3 = Nothing
        locTabNiveis(Nivel).valor4 = Nothing

        ' Only Valor(1) through Valor(18) are zeroed; index 0 is left as it was. locIndTipo is a
        ' class-level counter and ends at 19.
        locIndTipo = 1
        Do While locIndTipo <= 18
            locTabNiveis(Nivel).Valor(locIndTipo) = 0
            locIndTipo = locIndTipo + 1
        Loop


    End Sub

    ''' <summary>
    ''' Returns the form to its initial state. It hides the option frames, leaves each verba grid
    ''' with a single empty row and the CID grid empty and disabled, resets the option buttons,
    ''' copies the period from the selection data into disabled date fields, and reloads the
    ''' time-band list.
    ''' </summary>
    Private Sub Limpa_form()

        On Error GoTo TrataErro

        'Chama rotina que limpa todos os campos do form

        LimpaFormNovo(Me.Form)

        CType(fraAdmitidos, SUControls.ISUControl).Visible = False
        CType(fraDemitidos, SUControls.ISUControl).Visible = False
        CType(fraCedencia, SUControls.ISUControl).Visible = False
        CType(fraAltSalarial, SUControls.ISUControl).Visible = False

        CType(fraFaixaTempo, SUControls.ISUControl).Visible = False
        CType(fraAfastamento, SUControls.ISUControl).Visible = False

        trgVerbas.Clear()
        trgVerbas1.Clear()

        ' ReDim to index 0 followed by IncluiNovaLinha leaves indices 0..1 and a one-row grid.
        ReDim LocVerbas(0)
        IncluiNovaLinha()

        ReDim LocVerbas1(0)
        IncluiNovaLinha1()

        ReDim locCID(0)
        trgCID.Clear()
        CType(trgCID, SUControls.ISUControl).Enabled = False

        CType(cboPeriodosFaixa, SUControls.ISUControl).Enabled = False

        ' The first period is selected only when the combo has entries, since setting ListIndex 0
        ' on an empty list would fail.
        If cboPeriodosFaixa.ListCount > 0 Then
            cboPeriodosFaixa.ListIndex = 0
        End If

        optTodas.Value = True
        optTodas1.Value = True

        CType(mskDtDe, SUControls.ISUControl).Text = dadosSelecaoFuncionario.dtDe
        CType(mskDtAte, SUControls.ISUControl).Text = dadosSelecaoFuncionario.dtAte

        CType(mskDtDe, SUControls.ISUControl).Enabled = False
        CType(mskDtAte, SUControls.ISUControl).Enabled = False


        ' Only time bands that appear in HistoricoFaixaTempo are listed, in code order.
        glbSQL = "Select * from FaixaTempo where cdFaixa in"
        glbSQL = glbSQL & "(Select cdfaixa from HistoricoFaixaTempo)"
        glbSQL = glbSQL & " order by cdFaixa"

        ' If the recordset cannot be created the routine returns here, leaving the time-band list
        ' and lblMensagem as they were.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then Exit Sub

        lstFaixaTempo.Clear()
        Do While Not glbSnapShot.EOF
            ' Each entry is the code padded to five digits, a dash, then the description, e.g.
            ' code 7 gives "00007-" followed by the description.
            lstFaixaTempo.AddItem(VB6Methods.Format6(glbSnapShot("cdFaixa").Value, "00000", 0, 0) & "-" & glbSnapShot("dsFaixa").Value, -1)
            glbSnapShot.MoveNext()
        Loop

        glbSnapShot.Close()

        CType(lblMensagem, SUControls.ISUControl).Visible = False

        Exit Sub

TrataErro:

        supTrataErro(Err, vbNullString)

    End Sub
    ''' <summary>
    ''' Double-click toggles between selecting and clearing every item. locTodos holds the current
    ''' state.
    ''' </summary>
    Public Sub lstAfastamento_DblClick()
        On Error GoTo TrataErro

        ' locTodos is also used by lstEntidades_DblClick. After a select-all here, the next
        ' double-click on lstEntidades clears that list rather than selecting it.
        If locTodos = True Then

            locTodos = False

            For x = 0 To lstAfastamento.ListCount - 1
                lstAfastamento.Selected(x) = False
            Next

        Else

            locTodos = True

            For x = 0 To lstAfastamento.ListCount - 1
                lstAfastamento.Selected(x) = True
            Next

        End If

        Exit Sub

TrataErro:

        supTrataErro(Err, vbNullString)

    End Sub
    ''' <summary>
    ''' Same toggle for lstEntidades, sharing the locTodos state with lstAfastamento_DblClick.
    ''' </summary>
    Public Sub lstEntidades_DblClick()
        On Error GoTo TrataErro

        If locTodos = True Then

            locTodos = False

            For x = 0 To lstEntidades.ListCount - 1
                lstEntidades.Selected(x) = False
            Next

        Else

            locTodos = True

            For x = 0 To lstEntidades.ListCount - 1
                lstEntidades.Selected(x) = True
            Next

        End If

        Exit Sub

TrataErro:

        supTrataErro(Err, vbNullString)

    End Sub

End Class
