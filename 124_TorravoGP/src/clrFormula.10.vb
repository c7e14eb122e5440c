' Lets a user view and edit one payroll formula whose parts are stored as fixed-width strings in a
' one-row parcel grid. It mirrors those parts into a component grid and typing fields for editing,
' and writes them back as strings. The three grids must be built by InicializaGrade before any of
' the populate or move routines run. The component grid is the working copy:
' PopulaComponenteAPartirDaParcela fills it from the parcel row, and
' PopulaParcelaAPartirDoComponente rebuilds that row from it. Verifica_Loop_Formula recomputes the
' calculation sequence of all verbas with the edited formula and writes the pending ones to a text
' report.
Imports CDP4.GPLayouts
Imports VBLibrary.VB6
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.Constantes

Partial Public Class clrFormula
    Inherits SULibrary.SUControlador

    'Auxiliar para armazenar os dados da seleção
    Private dadosSelecaoFuncionario As New Seleciona 'dados para a tela de seleção

    Private locSinalVerba As String = "" 'atributo que conterá o valor Referência ou Débito da fórmula

    Private locLancamento As String = "" 'atributo que conterá o lançamento de uma fórmula

    ''' <summary>
    ''' Formula text built by MontaFormula with a "#" appended; Verifica_Loop_Formula sets it and
    ''' copies it into each matching sequence entry.
    ''' </summary>
    Private locComposicaoFormula As String = ""

    Public WithEvents chkBaseCalculo As SUControls.ISUCheckBox
    Public WithEvents chkBaseCalculoResultado As SUControls.ISUCheckBox
    Public WithEvents chkComplemento As SUControls.ISUCheckBox
    Public WithEvents chkComplementoResultado As SUControls.ISUCheckBox
    Public WithEvents pnlAviso As SUControls.SUSSPanel

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Returns the result of Sequencia_Verba_Work for the formula currently on screen, using the
    ''' typed text rather than the saved one, and writes Formula.txt as a side effect.
    ''' </summary>
    Private Function Verifica_Loop_Formula(ByVal PVerba, ByVal PFormula) As Short

        Screen.MousePointer = vbHourglass

        Verifica_Loop_Formula = 0

        ' The verba table is reloaded first, so every later step works on fresh sequence arrays.
        Call CarregaVerba()

        locComposicaoFormula = MontaFormula()

        locComposicaoFormula = locComposicaoFormula & "#"

        Dim locTamanho As Short

        locTamanho = UBound(arrayVerbaSequencia)

        Dim X1 As Short

        ' Only entries whose formula code equals the code on screen get the new text, so the
        ' sequence is checked as if the edit were already saved.
        For X = 1 To locTamanho
            If arrayVerbaSequencia(X).CdFormula = mskcdFormula.Text Then
                arrayVerbaSequencia(X).dsFormula = locComposicaoFormula
            End If
        Next

        Call SubstituiVerbaMediaFormula()

        ' The sequence must be computed before the report, because the report reads each verba's
        ' SqCalculo after this call.
        Verifica_Loop_Formula = Sequencia_Verba_Work()

        'ABRE ARQUIVO TXT
        Call FileOpen(1, App.Path & "\Formula.txt", OpenMode.Output)

        Call FilePrintLine(1, "Código: " & mskcdFormula.Text & " " & "Descrição: " & Trim(txtdsFormula.Text))

        Call FilePrintLine(1, " ")

        Call FilePrintLine(1, " Origem" & "  " & "Sequencia" & "  " & "Pendente" & "   " & "Sequencia" & "   " & "Fórmula" & "  " & "Movimentou")
        ' One report line per pending verba; with none, UBound is 0 and only the headings are
        ' written. Each verba code is mapped through arrayVerbaApontador to its index in
        ' arrayVerbaSequencia to read its sequence, and "@" placeholders right-align each value in
        ' a column of fixed width.
        For X1 = 1 To UBound(locVerbaPendente)
            Call FilePrintLine(1, Format(locVerbaPendente(X1).cdverbaOrigem, "@@@@@@@") & "    " & Format(arrayVerbaSequencia(arrayVerbaApontador(locVerbaPendente(X1).cdverbaOrigem).Apontador).SqCalculo, "@@@@@@@") & "   " & Format(locVerbaPendente(X1).cdVerba, "@@@@@@@") & "    " & Format(arrayVerbaSequencia(arrayVerbaApontador(locVerbaPendente(X1).cdVerba).Apontador).SqCalculo, "@@@@@@@@") & "   " & Format(locVerbaPendente(X1).CdFormula, "@@@@@@@") & "      " & locVerbaPendente(X1).InAlterouSequencia.value)
        Next


        Call FileClose(1)

        ' The pointer goes back to default only on the normal path.
        Screen.MousePointer = vbDefault

    End Function

    ''' <summary>
    ''' Returns LOOP_AVISO when some verba using formula PFormula belongs to an incidence listed in
    ''' IncidenciaCalculo for verba PVerba, and LOOP_OK otherwise.
    ''' </summary>
    Private Function VerificaVerbaIncidencia(ByVal PVerba, ByVal PFormula) As Short

        VerificaVerbaIncidencia = LOOP_OK

        Dim rstVerbaFormula As DAORecordset

        glbSQL = ""
        glbSQL = glbSQL & "SELECT cdVerba FROM Verba"
        ' A non-numeric code gives Val 0, and the next condition excludes formula 0, so such input
        ' finds no rows.
        glbSQL = glbSQL & " WHERE cdFormula = " & Val(PFormula)
        glbSQL = glbSQL & " AND cdFormula <> " & 0
        glbSQL = glbSQL & " AND cdVerba in"
        glbSQL = glbSQL & " (SELECT cdVerba FROM VerbaIncidencia"
        glbSQL = glbSQL & "  WHERE cdIncidencia in"
        glbSQL = glbSQL & " (SELECT cdIncidencia from IncidenciaCalculo "
        glbSQL = glbSQL & "  WHERE cdVerba = " & Val(PVerba) & ")) "

        ' If the recordset cannot be opened the function leaves early, and the result stays
        ' LOOP_OK.
        If supCreateRecordset(glbSQL, dbOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Seguranca, glbPlataforma, rstVerbaFormula) <> FUNCAO_OK Then
            Exit Function
        End If

        With rstVerbaFormula

            ' One row is enough; the rows are not read.
            If Not .EOF Then
                VerificaVerbaIncidencia = LOOP_AVISO
            End If

        End With

    End Function

    ''' <summary>
    ''' Decides whether the formula code on screen may be maintained; it returns the default False
    ''' when the form's title is not "Fórmula".
    ''' </summary>
    Private Function HabilitaManutencao(ByVal parMostraMensagem As Boolean) As Boolean
        If CType(Form, SUControls.ISUForm).Text <> "Fórmula" Then
            Exit Function
        End If
        ' These fixed codes are always allowed, even at or above locLimite.
        Select Case mskcdFormula.Text
            Case 1039, 1042, 1018, 1338, 1112, 1113, 1163
                'verificar se é uma fórmula de controle, caso seja entao deve deixar incluir a formula
                Return True
        End Select
        ' For example, code 4500 returns True here whatever locLimite holds.
        If Val(mskcdFormula.Text) >= 4000 And Val(mskcdFormula.Text) <= 5999 Then
            'verificar se é uma fórmula referente a beneficio, caso seja também deve deixar incluir
            Return True
        End If
        ' Any other code is accepted only below locLimite; the warning is shown only when
        ' parMostraMensagem is True.
        If mskcdFormula.Text >= locLimite Then
            If parMostraMensagem Then
                Call supSMsgBox("Fórmula deverá ser menor que " & CStr(locLimite) & ", ou entre 4000 e 5999.", vbExclamation)
            End If
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Builds the parcel, component and verba grids in that order; each builder replaces its grid's
    ''' data object.
    ''' </summary>
    Private Sub InicializaGrade()
        Call InicializaGradeParcela()
        Call InicializaGradeComponente()
        Call InicializaGradeVerbas()
    End Sub

    Private Sub InicializaGradeParcela()

        ' The old data object is unbound from trgParcela before a new one takes the grid.
        If Not glfGridParcela Is Nothing Then glfGridParcela.Grid = Nothing
        glfGridParcela = New clsGridData

        glfGridParcela.Grid = trgParcela

        glfGridParcela.PermiteExcluirRegistros = False
        glfGridParcela.PermiteInserirRegistros = False
        glfGridParcela.ExcluirLinhaVaziaAoSair = False
        glfGridParcela.Editavel = True

        If supAmbienteDesktop Then trgParcela.ExitMode = SUGridSelectionExitMode.GridHasFocus

        ' The grid starts with the single column C1; PopulaParcelaAPartirDoComponente adds C2, C3
        ' and so on as components grow.
        Call ParcelaAdicionaColuna("C1")

        Call glfGridParcela.MontaGrid()
        Call glfGridParcela.Atualiza()
    End Sub

    ''' <summary>
    ''' Adds one read-only parcel column. Its width of 11 fits one encoded component, for example "+
    ''' V1002503 ".
    ''' </summary>
    Private Sub ParcelaAdicionaColuna(ByVal parColuna As String)
        Dim locGridColumn As clsGridColumn

        Call glfGridParcela.AdicionaColuna(parColuna, enuGridColumnType.String, parColuna)
        locGridColumn = glfGridParcela.ColunaPorNome(parColuna)
        locGridColumn.Editavel = False
        locGridColumn.Visivel = True
        locGridColumn.Largura = 11
        locGridColumn.Tamanho = 11
        locGridColumn.AlinhamentoConteudo = SUGridAlignment.Alignment_Left
        locGridColumn.AlinhamentoTitulo = SUGridAlignment.Alignment_Left

    End Sub

    ''' <summary>
    ''' Rows may be deleted by the user but are only inserted by code, through
    ''' MoveAreaDeDigitacaoParaComponente and PopulaComponenteAPartirDaParcela.
    ''' </summary>
    Private Sub InicializaGradeComponente()

        glfGridComponente = New clsGridData

        glfGridComponente.Grid = trgComponente

        glfGridComponente.PermiteExcluirRegistros = True
        glfGridComponente.PermiteInserirRegistros = False
        glfGridComponente.ExcluirLinhaVaziaAoSair = False
        glfGridComponente.Editavel = True

        If supAmbienteDesktop Then trgComponente.ExitMode = SUGridSelectionExitMode.GridHasFocus

        Dim locGridColumn As clsGridColumn

        Call glfGridComponente.AdicionaColuna("Lançamento", enuGridColumnType.String, "Lançamento")
        locGridColumn = glfGridComponente.ColunaPorNome("Lançamento")
        locGridColumn.Editavel = False
        locGridColumn.Visivel = True
        locGridColumn.Largura = 31
        locGridColumn.Tamanho = 31
        locGridColumn.AlinhamentoConteudo = SUGridAlignment.Alignment_Left
        locGridColumn.AlinhamentoTitulo = SUGridAlignment.Alignment_Left

        Call glfGridComponente.AdicionaColuna("Conteúdo", enuGridColumnType.String, "Conteúdo")
        locGridColumn = glfGridComponente.ColunaPorNome("Conteúdo")
        locGridColumn.Editavel = False
        locGridColumn.Visivel = True
        locGridColumn.Largura = 12
        locGridColumn.Tamanho = 12
        locGridColumn.AlinhamentoConteudo = SUGridAlignment.Alignment_Center
        locGridColumn.AlinhamentoTitulo = SUGridAlignment.Alignment_Center

        Call glfGridComponente.AdicionaColuna("Descrição", enuGridColumnType.String, "Descrição")
        locGridColumn = glfGridComponente.ColunaPorNome("Descrição")
        locGridColumn.Editavel = False
        locGridColumn.Visivel = True
        locGridColumn.Largura = 45
        locGridColumn.Tamanho = 45
        locGridColumn.AlinhamentoConteudo = SUGridAlignment.Alignment_Left
        locGridColumn.AlinhamentoTitulo = SUGridAlignment.Alignment_Left

        Call glfGridComponente.AdicionaColuna("Mês", enuGridColumnType.String, "Mês")
        locGridColumn = glfGridComponente.ColunaPorNome("Mês")
        locGridColumn.Editavel = False
        locGridColumn.Visivel = True
        locGridColumn.Largura = 7
        locGridColumn.Tamanho = 7
        locGridColumn.AlinhamentoConteudo = SUGridAlignment.Alignment_Right
        locGridColumn.AlinhamentoTitulo = SUGridAlignment.Alignment_Right

        Call glfGridComponente.AdicionaColuna("Operação", enuGridColumnType.String, "Operação")
        locGridColumn = glfGridComponente.ColunaPorNome("Operação")
        locGridColumn.Editavel = False
        locGridColumn.Visivel = True
        locGridColumn.Largura = 8
        locGridColumn.Tamanho = 8
        locGridColumn.AlinhamentoConteudo = SUGridAlignment.Alignment_Right
        locGridColumn.AlinhamentoTitulo = SUGridAlignment.Alignment_Right

        Call glfGridComponente.MontaGrid()
        Call glfGridComponente.Atualiza()
    End Sub

    ''' <summary>
    ''' Lists the verbas the formula uses, read-only, with no lookup button on the code column.
    ''' </summary>
    Private Sub InicializaGradeVerbas()
        glfGridVerbas = New clsGridData

        glfGridVerbas.Grid = trgVerbas

        glfGridVerbas.PermiteExcluirRegistros = False
        glfGridVerbas.PermiteInserirRegistros = False
        glfGridVerbas.ExcluirLinhaVaziaAoSair = False
        glfGridVerbas.Editavel = True

        If supAmbienteDesktop Then trgVerbas.ExitMode = SUGridSelectionExitMode.GridHasFocus

        Dim locGridColumn As clsGridColumn
        Call glfGridVerbas.AdicionaColuna("cdVerba", enuGridColumnType.String, "Código")
        locGridColumn = glfGridVerbas.ColunaPorNome("cdVerba")
        locGridColumn.Editavel = False
        locGridColumn.Visivel = True
        locGridColumn.ExibirBotaoConsulta = False
        locGridColumn.Largura = 10
        locGridColumn.Tamanho = 10
        locGridColumn.AlinhamentoConteudo = SUGridAlignment.Alignment_Center
        locGridColumn.AlinhamentoTitulo = SUGridAlignment.Alignment_Center

        Call glfGridVerbas.AdicionaColuna("dsVerba", enuGridColumnType.String, "Descrição")
        locGridColumn = glfGridVerbas.ColunaPorNome("dsVerba")
        locGridColumn.Editavel = False
        locGridColumn.Visivel = True
        locGridColumn.Largura = 30
        locGridColumn.Tamanho = 30
        locGridColumn.AlinhamentoConteudo = SUGridAlignment.Alignment_Left
        locGridColumn.AlinhamentoTitulo = SUGridAlignment.Alignment_Left

        Call glfGridVerbas.MontaGrid()
        Call glfGridVerbas.Atualiza()
    End Sub

    ''' <summary>
    ''' Decodes the current parcel row into one component row per filled column. In each string,
    ''' characters 1-2 are the operation, 3-4 the entry code, 5-8 the content and 9-10 the month; "+
    ''' V1002503 " gives operation "+ ", code "V1", content "0025" and month "03".
    ''' </summary>
    Private Sub PopulaComponenteAPartirDaParcela()
        Dim locFieldCount As Short
        Dim locIndex As Short

        Dim locValorComponente As String
        Dim locDescricaoLancamento As String
        Dim locCdLancamento As String
        locValorComponente = ""
        locDescricaoLancamento = ""
        locCdLancamento = ""

        glfGridComponente.Dados.DeleteAll()
        locFieldCount = glfGridParcela.Dados.FieldCount
        For locIndex = 1 To locFieldCount
            ' Columns are read in order C1, C2, and so on, and the first empty one ends the list,
            ' so components after a gap are not shown.
            If glfGridParcela.Dados.get_FieldByName("C" & locIndex).AsString = "" Then Exit For
            glfGridComponente.Dados.Insert()
            locValorComponente = glfGridParcela.Dados.get_FieldByName("C" & locIndex).AsString
            locCdLancamento = Mid(locValorComponente, 3, 2)
            locDescricaoLancamento = Pesquisa_Descricao_Lancamento(locCdLancamento)
            glfGridComponente.Dados.get_FieldByName("Lançamento").AsString = locDescricaoLancamento
            glfGridComponente.Dados.get_FieldByName("Conteúdo").AsString = Mid(locValorComponente, 5, 4)
            ' The content is converted with CShort, so it must be numeric for the description
            ' lookup.
            glfGridComponente.Dados.get_FieldByName("Descrição").AsString = Pesquisa_Descricao_Conteudo(locCdLancamento, CShort(Mid(locValorComponente, 5, 4)))
            glfGridComponente.Dados.get_FieldByName("Mês").AsString = Mid(locValorComponente, 9, 2)
            glfGridComponente.Dados.get_FieldByName("Operação").AsString = Mid(locValorComponente, 1, 2)
        Next locIndex
        Call glfGridComponente.Atualiza()
        Call MostraBaseCalculoComplemento()
        ' After loading, the grid matches the parcel, so the change flag is cleared and the typing
        ' fields are emptied.
        locAlterouComponente = False
        Call LimpaCamposComponente()
    End Sub

    ''' <summary>
    ''' Encodes every component row back into the parcel row that was current on entry, in grid
    ''' order.
    ''' </summary>
    Private Sub PopulaParcelaAPartirDoComponente()

        Dim locFieldCount As Short
        Dim locIndex As Short

        Dim locStringGrid As String
        Dim locRowIndex As Short

        locRowIndex = glfGridParcela.Dados.Index
        locStringGrid = ""

        locFieldCount = glfGridParcela.Dados.FieldCount
        ' Every column of that row is blanked first, so components deleted from the grid do not
        ' survive in columns at the end.
        For locIndex = 1 To locFieldCount
            glfGridParcela.Dados.get_FieldByName("C" & locIndex).AsString = ""
        Next locIndex

        locFieldCount = glfGridComponente.Dados.Count
        ' Adds columns until there is one per component; existing extra columns are kept and stay
        ' empty.
        For locIndex = 1 To locFieldCount
            If Not glfGridParcela.Dados.FieldExists("C" & locIndex) Then
                Call ParcelaAdicionaColuna("C" & locIndex)
            End If
        Next locIndex

        locIndex = 0
        glfGridComponente.Dados.MoveFirst()
        Do While Not glfGridComponente.Dados.EOF

            locIndex = locIndex + 1

            ' A one-character operation becomes two characters with the space, keeping the entry
            ' code at positions 3-4 as the decoder expects. For example, operation "+", entry text
            ' starting "V1", content "25" and month "3" give "+ V1002503 ".
            locStringGrid = Trim(glfGridComponente.Dados.get_FieldByName("Operação").AsString) & " "
            locStringGrid = locStringGrid & Mid(glfGridComponente.Dados.get_FieldByName("Lançamento").AsString, 1, 2)
            locStringGrid = locStringGrid & Format(glfGridComponente.Dados.get_FieldByName("Conteúdo").AsString, "0000")
            locStringGrid = locStringGrid & Format(glfGridComponente.Dados.get_FieldByName("Mês").AsString, "00") & " "

            ' The parcel row index is restored before each write, so all components go to the same
            ' row.
            glfGridParcela.Dados.Index = locRowIndex
            glfGridParcela.Dados.get_FieldByName("C" & locIndex).AsString = locStringGrid

            glfGridComponente.Dados.MoveNext()
        Loop
        ' The grid is rebuilt because columns may have been added, and then the selected row is
        ' restored.
        glfGridParcela.MontaGrid()
        trgParcela.RowIndex = locRowIndex
        Call glfGridParcela.Atualiza()
    End Sub

    ''' <summary>
    ''' Copies the selected component row into the typing controls so it can be edited.
    ''' </summary>
    Private Sub MoveComponenteParaAreaDeDigitacao()
        locSelecionouComponente = True
        cboLancamento.ListIndex = Procura_listindex(cboLancamento, glfGridComponente.Dados.get_FieldByName("Lançamento").AsString)
        mskCdConteudo.Text = glfGridComponente.Dados.get_FieldByName("Conteúdo").AsString
        mskCdConteudo.Description = glfGridComponente.Dados.get_FieldByName("Descrição").AsString
        cboMes.ListIndex = Procura_listindex(cboMes, glfGridComponente.Dados.get_FieldByName("Mês").AsString)
        ' An empty operation clears the combo selection. Otherwise the stored value is trimmed,
        ' because decoded operations keep their trailing space.
        If glfGridComponente.Dados.get_FieldByName("Operação").AsString = "" Then
            cboOperacao.ListIndex = -1
        Else
            cboOperacao.ListIndex = Procura_listindex(cboOperacao, Trim(glfGridComponente.Dados.get_FieldByName("Operação").AsString))
        End If
        Call supVoltaCampo(cboLancamento)
    End Sub

    ''' <summary>
    ''' With parAltera True the current component row is overwritten; otherwise a new row is
    ''' inserted. The typing controls are written in both cases.
    ''' </summary>
    Private Sub MoveAreaDeDigitacaoParaComponente(ByVal parAltera As Boolean)
        If parAltera Then
            ' When a verba entry ("V") is replaced and its content appears only once in the
            ' formula, that verba is removed from the verba grid first. Here the old row values
            ' are read before they are overwritten.
            If Left(glfGridComponente.Dados.get_FieldByName("Lançamento").AsString, 1) = "V" Then
                If funQtdeVerbaFormula(glfGridComponente.Dados.get_FieldByName("Conteúdo").AsString) = 1 Then
                    glfGridVerbas.Dados.MoveFirst()
                    ' The cursor advances only when no row was deleted.
                    Do While Not glfGridVerbas.Dados.EOF
                        If glfGridVerbas.Dados.get_FieldByName("cdVerba").AsInteger = glfGridComponente.Dados.get_FieldByName("Conteúdo").AsString Then
                            glfGridVerbas.Dados.Delete()
                        Else
                            glfGridVerbas.Dados.MoveNext()
                        End If
                    Loop
                    glfGridVerbas.Atualiza()
                End If
            End If
        Else
            glfGridComponente.Dados.Insert()
        End If
        glfGridComponente.Dados.get_FieldByName("Lançamento").AsString = cboLancamento.Text
        ' The content is zero-padded to four digits, matching positions 5-8 of the parcel string.
        glfGridComponente.Dados.get_FieldByName("Conteúdo").AsString = Format(mskCdConteudo.Text, "0000")
        glfGridComponente.Dados.get_FieldByName("Descrição").AsString = mskCdConteudo.Description
        glfGridComponente.Dados.get_FieldByName("Mês").AsString = cboMes.Text
        glfGridComponente.Dados.get_FieldByName("Operação").AsString = cboOperacao.Text
        Call glfGridComponente.Atualiza()
    End Sub

End Class
