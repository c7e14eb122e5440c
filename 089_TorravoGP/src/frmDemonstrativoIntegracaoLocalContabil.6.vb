' Builds the printed lines of a report of accounting-integration amounts per accounting location:
' category and record-type description lines, a column header row, and detail rows of grouped
' movement values. The methods share form-level state. glfLinha is the line buffer that
' supMontaLinha fills and supImprimeLinha prints, and glfArrayTamanho holds the column positions
' and widths that subTitulos sets. snpValores is the recordset that subValoresVerba opens, and
' glfArrayColunas holds each column's value and visibility flag. subTitulos must run before
' subPopulaValores, and snpValores must already be open on a row. Every query is limited to the
' exercise month and year in glfNrMesExercicio and glfNrAnoExercicio.
Imports VB = Microsoft.VisualBasic
Imports SUControls.SUGeral
Imports SUControls.SUDataSources
Imports SUControls.SUTypes
Imports System.Text.RegularExpressions
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports SULibrary.modSUCONST
Imports SULibrary.modSUGERAL
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUFORM
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULOG
Imports GP.Comum.modComum
Imports GP.Comum.modSELECAO
Imports GP.Comum.modGPLIB
Imports GP.Comum.modGERAL
Imports GP.Comum.modRESCISAO

Partial Public Class frmDemonstrativoIntegracaoLocalContabil
    Inherits frmBase

#Region "Declaração de Variáveis"
#Region "Declaração de Tipos"

#End Region

#Region "Declaração de Métodos"
    ''' <summary>
    ''' Prints one line with the masked category code followed by its description, then lets
    ''' VerificaCabecalho handle page breaks.
    ''' </summary>
    Private Sub subDescricaoCategoria(ByVal parCdcategoria As String, ByVal parMascaraCategoria As String)

        glbSql = "SELECT cdCategoriaEconomica,dsCategoriaEconomica FROM ICCategoriaEconomica "
        ' Single quotes in the code are doubled so that the value stays inside the SQL string
        ' literal.
        glbSql = glbSql & " WHERE cdCategoriaEconomica = '" & Replace(parCdcategoria, "'", "''") & "'"
        glbSql = glbSql & " and nrMesExercicio = " & glfNrMesExercicio
        glbSql = glbSql & " AND nrAnoExercicio = " & glfNrAnoExercicio

        Dim snpGeneric As DAORecordset
        ' If the query fails, the mouse pointer is restored and nothing is printed.
        If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.stReadOnly, glbPlataforma, snpGeneric) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' A category with no row for this exercise period prints no line at all.
        If snpGeneric.EOF = False Then
            ' The line is 132 characters wide and starts at position 1, so it sits to the left of
            ' the record-type line, which starts at position 3.
            Call supMontaLinha(glfLinha, supEditaMascara(parCdcategoria, parMascaraCategoria) & "-" & snpGeneric("dsCategoriaEconomica").Value, 132, "E", 1)
            Call supImprimeLinha(glfLinha, "")
            VerificaCabecalho()
        End If

    End Sub
    ''' <summary>
    ''' Prints the record-type code and its description as a line indented to position 3, under the
    ''' category line.
    ''' </summary>
    Private Sub subDescricaoTipoReg(ByVal parCdTipoRegistro As Short)


        glbSql = "SELECT dsCodigoNivel FROM ICESTRUTURALANCAMENTOCODIGO"
        glbSql = glbSql & " WHERE nrMesExercicio = " & glfNrMesExercicio
        glbSql = glbSql & " AND nrAnoExercicio = " & glfNrAnoExercicio
        ' Level 2 of the entry structure holds the record-type codes, so this filter selects the
        ' description of that type.
        glbSql = glbSql & " AND cdNivelEstruturaLancamento = 2"
        glbSql = glbSql & " AND cdCodigoNivel = " & parCdTipoRegistro

        Dim snpGeneric As DAORecordset
        If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.stReadOnly, glbPlataforma, snpGeneric) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Call supMontaLinha(glfLinha, parCdTipoRegistro & "-" & snpGeneric("dsCodigoNivel").Value, 129, "E", 3)
        Call supImprimeLinha(glfLinha, "")
        VerificaCabecalho()


    End Sub

    ''' <summary>
    ''' Returns the event description for a payroll item code. If the query fails, only the mouse
    ''' pointer is reset and the function returns the String default, Nothing.
    ''' </summary>
    Private Function funDescricaoVerba(ByVal parcdVerba As String) As String

        glbSql = "SELECT Top 1 dsEvento FROM ICEvento "
        glbSql = glbSql & " WHERE nrMesExercicio = " & glfNrMesExercicio
        glbSql = glbSql & " AND nrAnoExercicio = " & glfNrAnoExercicio
        ' The code is appended without quotes, so parcdVerba must hold numeric text.
        glbSql = glbSql & " AND cdEvento = " & parcdVerba

        ' No recordset argument is passed, so the result is read from the shared glbSnapShot,
        ' which is closed once it has been read.
        If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.stReadOnly, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Else
            funDescricaoVerba = glbSnapShot("dsEvento").Value
            glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Opens snpValores with the vlLotacao totals for one accounting location, calculation, expense
    ''' type and item, grouped by every accounting dimension. The rows are left for the caller to
    ''' read.
    ''' </summary>
    Private Sub subValoresVerba(ByVal parCdcategoria As String, ByVal parCodigoContabil As Short, ByVal parCdTipoDispesa As Short, ByVal parcdVerba As String, ByVal parMascaraZero As String)

        Dim pNomeTempTrab As String
        pNomeTempTrab = "Funcionario"
        ' A separate work table is built when the selection end month differs from the reference
        ' month (for example 05/2023 against 06/2023), or when the cedencia or function filters
        ' are on.
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' The name becomes "workt" plus the Timer value formatted as six digits, so 3723.4
            ' seconds gives "workt003723".
            pNomeTempTrab = "workt" & Format6(Timer6(), "000000", 0, 0)
            Call subTabWorkFuncionarioCriacao(pNomeTempTrab, dadosSelecaoFuncionario, False, False, False)
        End If

        'Pega os Valores na tabela ICMovimento
        glbSql = "SELECT  cdContaContabil,COALESCE(cdDespesa,'0') as cdDespesa,COALESCE(cdFornecedor,'0') as cdFornecedor, COALESCE(cdUnidadeFinanceira,'0') as cdUnidadeFinanceira"
        glbSql = glbSql & " ,COALESCE(cdObjetoDespesa,'0') as cdObjetoDespesa,COALESCE(cdContaExercicioAPagar,'0') as cdContaExercicioAPagar,COALESCE(cdBancoCaixa,'0') as cdBancoCaixa"
        glbSql = glbSql & ",COALESCE(cdFonteRecurso,'0') as cdFonteRecurso,COALESCE(cdContraFonteRecurso,'0') as cdContraFonteRecurso"
        glbSql = glbSql & ",COALESCE(cdCentroCusto,'0') as cdCentroCusto,COALESCE(cdFornecedorRetencao,'0') as cdFornecedorRetencao,COALESCE(cdUnidadeGestora,'0') as cdUnidadeGestora"
        glbSql = glbSql & ",COALESCE(cdConvenio,'0') as cdConvenio,COALESCE(idEducacao,'0') as idEducacao,COALESCE(nrContrato,'0') as nrContrato"
        glbSql = glbSql & " ,COALESCE(cdAplicacao,'0') as cdAplicacao,COALESCE(cdTCE,'0') as cdTCE"
        ' COALESCE turns null dimensions into '0', so they group together and later compare equal
        ' to 0.
        glbSql = glbSql & " ,COALESCE(sum(vlLotacao),0) as vlLotacao,COALESCE(inRetificacao,'0') as inRetificacao"
        glbSql = glbSql & " ,tpNatureza FROM ICMovimento"

        ' Funcionario is joined only when filtering is by employee. Option "O" filters by
        ' organizational unit through the subquery further down.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "O" Then
            glbSql = glbSql & " , Funcionario "
        End If
        glbSql = glbSql & " WHERE cdLocalContabil = " & parCodigoContabil
        glbSql = glbSql & " AND tpCalculo =  " & glfTpCalculo


        glbSql = glbSql & " AND sqHabilitacao =  " & Val(cboSqCalculo.Text)
        glbSql = glbSql & " AND cdTipoDespesa = " & parCdTipoDispesa
        glbSql = glbSql & " AND cdVerba = " & parcdVerba
        glbSql = glbSql & " AND nrMesExercicio = " & glfNrMesExercicio
        glbSql = glbSql & " AND nrAnoExercicio = " & glfNrAnoExercicio
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "O" Then
            glbSql = glbSql & " and Funcionario.cdMatricula = ICMovimento.cdMatricula "
            glbSql = glbSql & " and  Funcionario.sqContrato = ICMovimento.sqContrato "
        Else
            ' The always-true condition keeps the clause sequence the same in both branches.
            glbSql = glbSql & " and 1 = 1"
        End If
        ' No category filter is applied for the all-nines code, or for expense type 4 with the
        ' all-zeros code.
        If parCdcategoria <> "999999999999" AndAlso Not (parCdTipoDispesa = 4 And parCdcategoria = "000000000000") Then
            ' The zero mask inside the category is replaced by the retention category before
            ' comparing. For example, "1200" with mask "00" and retention "34" matches the
            ' parameter "1234".
            glbSql = glbSql & " AND Replace(cdCategoriaEconomica,'" & Replace(parMascaraZero, "'", "''") & "',cdCategoriaRetencao) = '" & Replace(parCdcategoria, "'", "''") & "'"
        End If

        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "O" Then
            ' funSQLSelecao adds the employee selection criteria. When a work table is used,
            ' references to Funcionario are rewritten to that table's name.
            glbSql = glbSql & funSQLSelecao(pNomeTempTrab, dadosSelecaoFuncionario)
            If pNomeTempTrab <> "Funcionario" Then
                glbSql = subTabWorkFuncionarioSubstituicao(pNomeTempTrab, glbSql)
            End If
        Else
            glbSql = glbSql & " AND ICMovimento.cdLocalContabil "
            ' -1 is the VB True value, so "select all except" reverses the IN test.
            If dadosSelecaoFuncionario.inSelecionaExceto = -1 Then
                glbSql = glbSql & " NOT "
            End If
            glbSql = glbSql & " IN ( sELECT ICLotacaoOrganograma.CDLOCALCONTABIL FROM ICLotacaoOrganograma "
            Dim intIndex As Short
            ' The WHERE clause and the inner IN list are opened on the first unit, and commas
            ' separate the units after it.
            For intIndex = 1 To UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
                If intIndex = 1 Then
                    glbSql = glbSql & "   WHERE ICLotacaoOrganograma.nrAnoExercicio = " & glfNrAnoExercicio
                    glbSql = glbSql & " and ICLotacaoOrganograma.nrMesExercicio =" & glfNrMesExercicio
                    glbSql = glbSql & "   and ICLotacaoOrganograma.CDLOTACAO IN ("
                Else
                    glbSql = glbSql & " , "
                End If
                ' Each unit code is trimmed and wrapped in double quotes, with any embedded double
                ' quotes doubled.
                glbSql = glbSql & """" & Replace(Trim(dadosSelecaoFuncionario.SelecaoLotacao(intIndex)), """", """""") & """"
            Next
            glbSql = glbSql & " ) ) "
        End If

        ' The GROUP BY repeats every non-aggregated column of the SELECT, so vlLotacao is summed
        ' per distinct combination.
        glbSql = glbSql & " GROUP BY cdContaContabil,cdDespesa,cdFornecedor,cdUnidadeFinanceira,cdObjetoDespesa,cdContaExercicioAPagar,cdBancoCaixa,cdFonteRecurso"
        glbSql = glbSql & " ,cdContraFonteRecurso,cdCentroCusto,cdFornecedorRetencao,cdUnidadeGestora,cdConvenio,idEducacao,nrContrato,cdAplicacao"
        glbSql = glbSql & " ,cdTCE,inRetificacao,tpNatureza"

        If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.stReadOnly, glbPlataforma, snpValores) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' Builds the header row and records each column's start position and width in glfArrayTamanho
    ''' for subPopulaValores to use. parValColunas is a list of structure levels with a trailing
    ''' separator.
    ''' </summary>
    Private Sub subTitulos(ByVal parValColunas As String, ByVal parCdTipoDispesa As Short)
        Dim parNrLayOut As Short
        Dim snpTitulo As DAORecordset
        Dim strTitulo As String
        strTitulo = parValColunas
        Dim pDistancia As Short
        Dim pTituloFinal As String
        Dim pTituloColuna As String
        pTituloFinal = ""
        pTituloColuna = ""
        ' An empty list becomes "00", which the next line trims to "0", so the IN clause stays
        ' valid.
        If strTitulo = "" Then
            strTitulo = "00"
        End If
        ' Drops the last character. For example, "3,4,5," becomes "3,4,5".
        strTitulo = VB.Left(strTitulo, Len6(strTitulo) - 1)
        'Pegando a Estrutura de Layout do relatório
        glbSql = "SELECT LancReg.cdNivelEstruturaLancamento,Lanc.dsLegendaRelatorio FROM  ICEstruturaLancamentoRegistro LancReg , ICEstruturaLancamento Lanc"
        glbSql = glbSql & " WHERE LancReg.cdNivelEstruturaLancamento = Lanc.cdNivelEstruturaLancamento"
        glbSql = glbSql & " AND Lanc.nrAnoExercicio = " & glfNrAnoExercicio
        glbSql = glbSql & " AND Lanc.nrMesExercicio  = " & glfNrMesExercicio
        glbSql = glbSql & " AND LancReg.nrAnoExercicio = " & glfNrAnoExercicio
        glbSql = glbSql & " AND LancReg.nrMesExercicio  = " & glfNrMesExercicio
        glbSql = glbSql & " AND LancReg.cdTpRegistro = " & parCdTipoDispesa
        glbSql = glbSql & " AND LancReg.cdNivelEstruturaLancamento IN (" & strTitulo & ")"
        glbSql = glbSql & " ORDER BY LancReg.cdNivelEstruturaLancamento "

        If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.stReadOnly, glbPlataforma, snpTitulo) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        pDistancia = 0
        pTituloFinal = "Verba "
        Call supMontaLinha(glfLinha, "Verba ", 6, "E", 3)
        ' Slot 1 holds the "Verba" column (position 3, width 6). Index 0 is left unused.
        ReDim glfArrayTamanho(1)
        parNrLayOut = 1
        glfArrayTamanho(parNrLayOut).Distancia = 3
        glfArrayTamanho(parNrLayOut).Tamanho = 6
        parNrLayOut += 1
        Do While Not snpTitulo.EOF
            ReDim Preserve glfArrayTamanho(UBound6(glfArrayTamanho, 1) + 1)
            ' Positions come from the accumulated legend text plus 3. With "Verba " (6 chars), the
            ' first legend starts at 9. If that legend is "Conta", the next one starts at 12+3=15.
            pDistancia = Len6(pTituloFinal) + 3
            pTituloFinal = pTituloFinal & (snpTitulo("dsLegendaRelatorio").Value & " ")
            glfArrayTamanho(parNrLayOut).Distancia = pDistancia
            glfArrayTamanho(parNrLayOut).Tamanho = Len6(snpTitulo("dsLegendaRelatorio").Value & " ")

            ' A column that would run past position 101 is removed from the array and ends the
            ' header, so later levels get no slot.
            If Len6(snpTitulo("dsLegendaRelatorio").Value & " ") + pDistancia > 101 Then
                ReDim Preserve glfArrayTamanho(UBound6(glfArrayTamanho, 1) - 1)
                Exit Do
            End If
            parNrLayOut = parNrLayOut + 1
            ' For level 5, the header text depends on the expense type. Other types keep whatever
            ' title the previous column set.
            If snpTitulo("cdNivelEstruturaLancamento").Value = 5 Then
                Select Case parCdTipoDispesa
                    Case 1
                        pTituloColuna = snpTitulo("dsLegendaRelatorio").Value
                    Case 3
                        pTituloColuna = "Despesa Extra"
                    Case 4
                        pTituloColuna = "Receita Extra"
                    Case 5
                        pTituloColuna = "Receita"
                End Select
            Else
                pTituloColuna = snpTitulo("dsLegendaRelatorio").Value
            End If

            ' Only the header text changes. Position and width still come from the legend, so
            ' detail columns line up with the measured widths.
            Call supMontaLinha(glfLinha, pTituloColuna, Len6(pTituloColuna & " "), "E", pDistancia)
            snpTitulo.MoveNext()
        Loop
        Call supImprimeLinha(glfLinha, "")
        VerificaCabecalho()

        snpTitulo.Close()

    End Sub

    ''' <summary>
    ''' Copies the current snpValores row into glfArrayColunas and lays out the visible columns in
    ''' glfLinha. The line is built here but not printed.
    ''' </summary>
    Private Sub subPopulaValores()
        ' Column 1 shows the expense code when it is non-zero. Otherwise it shows the ledger
        ' account, or "0" when that is null.
        If snpValores("cdDespesa").Value = 0 Then
            If IsNull(snpValores("cdContaContabil").Value) = False Then
                glfArrayColunas(1).Valores = snpValores("cdContaContabil").Value
            Else
                glfArrayColunas(1).Valores = "0"
            End If
        Else
            glfArrayColunas(1).Valores = snpValores("cdDespesa").Value
        End If
        glfArrayColunas(2).Valores = snpValores("cdFornecedor").Value
        glfArrayColunas(3).Valores = snpValores("cdUnidadeFinanceira").Value
        glfArrayColunas(4).Valores = snpValores("cdObjetoDespesa").Value
        glfArrayColunas(5).Valores = snpValores("cdContaExercicioAPagar").Value
        glfArrayColunas(6).Valores = snpValores("cdBancoCaixa").Value
        glfArrayColunas(7).Valores = snpValores("cdFonteRecurso").Value
        glfArrayColunas(8).Valores = snpValores("cdContraFonteRecurso").Value
        glfArrayColunas(9).Valores = snpValores("cdCentroCusto").Value
        glfArrayColunas(10).Valores = snpValores("cdFornecedorRetencao").Value
        glfArrayColunas(11).Valores = snpValores("cdUnidadeGestora").Value
        glfArrayColunas(12).Valores = snpValores("cdConvenio").Value
        glfArrayColunas(13).Valores = snpValores("idEducacao").Value
        glfArrayColunas(14).Valores = snpValores("nrContrato").Value
        glfArrayColunas(15).Valores = snpValores("cdAplicacao").Value
        glfArrayColunas(16).Valores = snpValores("cdTCE").Value


        Dim parCont, parContTamanho As Short
        ' A blank value fills the "Verba" slot so that the detail columns start at the header
        ' positions.
        Call supMontaLinha(glfLinha, "", glfArrayTamanho(1).Tamanho, "E", glfArrayTamanho(1).Distancia)
        parContTamanho = 2
        ' Visible columns take width slots in order from 2 upward. This matches the header only if
        ' the visible columns are in the same order as the header levels.
        For parCont = 1 To UBound6(glfArrayColunas, 1)
            If glfArrayColunas(parCont).Aparece = "S" Then
                ' Visible columns beyond the slots kept by subTitulos are still counted but are
                ' not written.
                If parContTamanho <= UBound6(glfArrayTamanho, 1) Then
                    Call supMontaLinha(glfLinha, glfArrayColunas(parCont).Valores, glfArrayTamanho(parContTamanho).Tamanho, "E", glfArrayTamanho(parContTamanho).Distancia)
                End If
                parContTamanho = parContTamanho + 1
            End If
        Next
    End Sub

#End Region
#End Region

End Class
