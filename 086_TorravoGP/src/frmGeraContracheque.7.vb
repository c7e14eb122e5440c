' Helpers for the form that builds payroll statements. They maintain the per-category verb lists
' edited in the trgVerbas grids, decide whether a field or verb is printed, and build the SQL that
' reads employees and their FichaFinanceira entries for one competence month, calculation type and
' sequence. Most of them read or write form-level state rather than parameters: locVerbas and its
' category copies, the index x, the current snpSelecao row, locTpCalculo, dadosSelecaoFuncionario
' and the competence and sequence controls. funMontaSQLCadastro returns the employee list with the
' matrícula and contract pair that funSqlFichaFinanceira takes to read one employee's entries.
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary
Imports GP.DAO
Imports GP.Dominio
Imports GP.Comum.modComum

Partial Public Class frmGeraContracheque
    Inherits frmBase

    'criadas para agrupar verbas               
    'criadas para agrupar 2 ou mais verbas no mesmo campo do contra-cheque

    Private Sub excluilinha(ByVal Index)

        ' When RowIndex is 0, the shift and resize are skipped and only the copy at the end of the
        ' method runs.
        If trgVerbas(Index).RowIndex > 0 Then
            Dim i1 As Short
            ' Grid rows map to locVerbas(1..Rows), and shifting each later entry up one slot
            ' overwrites the selected row. Example: with Rows = 3 and RowIndex = 2, locVerbas(2)
            ' receives locVerbas(3), and the ReDim below then drops slot 3.
            For i1 = trgVerbas(Index).RowIndex + 1 To trgVerbas(Index).Rows
                locVerbas(i1 - 1).campo1 = locVerbas(i1).campo1
                locVerbas(i1 - 1).campo2 = locVerbas(i1).campo2
            Next

            ' Lowers the upper bound by one and keeps the shifted contents. Slot 0 stays, so the
            ' upper bound equals the number of rows left.
            ReDim Preserve locVerbas(0 To VB6ArrayMethods.UBound6(locVerbas, 1) - 1)
            ' Index chooses the category array that receives the edited list. Grids come in pairs
            ' (0/13, 1/12, 2/11, 3/10, 4/9, 5/8) that share one array, and any other index, such
            ' as 6 or 7, goes to locVerbasDepIR.
            If Index = 0 Or Index = 13 Then
                locVerbasSB = VB6Support.CloneArray6(locVerbas, False)
            ElseIf Index = 1 Or Index = 12 Then
                locVerbasINSS = VB6Support.CloneArray6(locVerbas, False)
            ElseIf Index = 2 Or Index = 11 Then
                locVerbasFGTS = VB6Support.CloneArray6(locVerbas, False)
            ElseIf Index = 3 Or Index = 10 Then
                locVerbasIRRF = VB6Support.CloneArray6(locVerbas, False)
            ElseIf Index = 4 Or Index = 9 Then
                locVerbasFgtsR = VB6Support.CloneArray6(locVerbas, False)
            ElseIf Index = 5 Or Index = 8 Then
                locVerbasDepSF = VB6Support.CloneArray6(locVerbas, False)
            Else
                locVerbasDepIR = VB6Support.CloneArray6(locVerbas, False)
            End If

            ' Removing the last row leaves an upper bound of 0, so IncluiNovaLinha is called
            ' instead of leaving an empty grid. Otherwise the grid row count is set to the new
            ' upper bound and the grid is redrawn.
            If VB6ArrayMethods.UBound6(locVerbas, 1) = 0 Then
                IncluiNovaLinha(Index)
            Else
                trgVerbas(Index).Rows = VB6ArrayMethods.UBound6(locVerbas, 1)
                trgVerbas(Index).Refresh(0)
            End If
        End If

        ' The category array is copied again, so it matches locVerbas after the optional
        ' IncluiNovaLinha call. This copy also runs when no row was deleted.
        If Index = 0 Or Index = 13 Then
            locVerbasSB = VB6Support.CloneArray6(locVerbas, False)
        ElseIf Index = 1 Or Index = 12 Then
            locVerbasINSS = VB6Support.CloneArray6(locVerbas, False)
        ElseIf Index = 2 Or Index = 11 Then
            locVerbasFGTS = VB6Support.CloneArray6(locVerbas, False)
        ElseIf Index = 3 Or Index = 10 Then
            locVerbasIRRF = VB6Support.CloneArray6(locVerbas, False)
        ElseIf Index = 4 Or Index = 9 Then
            locVerbasFgtsR = VB6Support.CloneArray6(locVerbas, False)
        ElseIf Index = 5 Or Index = 8 Then
            locVerbasDepSF = VB6Support.CloneArray6(locVerbas, False)
        Else
            locVerbasDepIR = VB6Support.CloneArray6(locVerbas, False)
        End If

    End Sub

    ''' <summary>
    ''' Looks up the cargo's CBO group and code. With pImprimeDescricao true it returns the CBO
    ''' description from CBOCargo; otherwise it returns group and code joined as one string. An
    ''' unknown cargo or a failed query yields an empty string.
    ''' </summary>
    Private Function funBuscaCbo(ByVal parCargo, ByVal pImprimeDescricao) As String
        Dim snpCBOCargo As DAORecordset
        Dim xRetorno As String

        xRetorno = ""

        ' glbSQL is a shared global, so it is overwritten here and again for the second query.
        glbSQL = "Select cdGrupoCboCargo, CdCboCargo from Cargo "
        glbSQL = glbSQL + " WHERE cdCargo = " & parCargo

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRsOpenForwardOnly, glbPlataforma, snpCBOCargo) Then

            If Not snpCBOCargo.EOF Then
                If pImprimeDescricao Then
                    glbSQL = "Select dsCboCargo from CBOCargo"
                    glbSQL = glbSQL & " where cdGrupoCboCargo = " & snpCBOCargo!cdGrupoCboCargo.Value & " "
                    glbSQL = glbSQL & " and CdCboCargo = " & Val(snpCBOCargo!cdCboCargo.Value)
                    ' This call passes no recordset, and the result is read from the shared
                    ' glbSnapShot, which is closed right after use.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpRsOpenForwardOnly, glbPlataforma) Then
                        GoTo ExitFunction
                    End If
                    If Not glbSnapShot.EOF Then
                        xRetorno = glbSnapShot!dsCboCargo.Value
                    End If
                    glbSnapShot.Close()
                Else
                    ' The & operator joins the values as text rather than adding them: group 2 and
                    ' code 15 give "215".
                    xRetorno = snpCBOCargo!cdGrupoCboCargo.Value & snpCBOCargo!cdCboCargo.Value
                End If
            End If

            snpCBOCargo.Close()
        End If

ExitFunction:
        Return xRetorno

    End Function


    ''' <summary>
    ''' Returns -1 for every verb, because parVerba is never consulted.
    ''' </summary>
    Private Function funImpressaoVerba(ByVal parVerba As Short) As Short
        Dim xRetorno As Short
        xRetorno = -1
ExitFunction:
        Return xRetorno

    End Function

    ''' <summary>
    ''' Decides, from the field definition at TabPosicaoCampo(x) and the current snpSelecao row,
    ''' whether that field is filled: -1 means yes and 0 means no. If locTipoContraCheque isn't "S",
    ''' or cdTipoVerba is outside 1–7, the result keeps its default of 0.
    ''' </summary>
    Private Function funImprimeTipoVerba() As Short

        Dim xRetorno As Short

        If locTipoContraCheque = "S" Then
            ' Type 7 is printed for every category.
            If TabPosicaoCampo(x).cdTipoVerba = 7 Then
                xRetorno = -1
            ElseIf TabPosicaoCampo(x).cdTipoVerba = 5 Then
                If snpSelecao!TpCategoria.Value = "D" And snpSelecao!inRetificacao.Value = "C" Then
                    xRetorno = -1
                ElseIf snpSelecao!TpCategoria.Value = "P" Or
                        snpSelecao!TpCategoria.Value = "V" Or
                        snpSelecao!TpCategoria.Value = "F" Then
                    If snpSelecao!inRetificacao.Value = "D" Then
                        xRetorno = 0 'TRATADO DENTRO DO PROGRAMA
                    Else
                        xRetorno = -1
                    End If
                Else
                    xRetorno = 0 'TRATADO DENTRO DO PROGRAMA
                End If
            ElseIf TabPosicaoCampo(x).cdTipoVerba = 4 Then
                If snpSelecao!TpCategoria.Value = "P" Or
                    snpSelecao!TpCategoria.Value = "D" Or
                    snpSelecao!TpCategoria.Value = "F" Then
                    xRetorno = -1
                Else
                    xRetorno = 0
                End If
            ElseIf TabPosicaoCampo(x).cdTipoVerba = 6 Then
                If snpSelecao!TpCategoria.Value = "D" Or
                    snpSelecao!TpCategoria.Value = "V" Or
                    snpSelecao!TpCategoria.Value = "F" Then
                    xRetorno = -1
                Else
                    xRetorno = 0
                End If
            ElseIf TabPosicaoCampo(x).cdTipoVerba = 1 Then
                If snpSelecao!TpCategoria.Value = "P" Then
                    xRetorno = -1
                Else
                    xRetorno = 0
                End If
            ElseIf TabPosicaoCampo(x).cdTipoVerba = 2 Then
                If snpSelecao!TpCategoria.Value = "P" Then
                    If snpSelecao!inRetificacao.Value = "D" Then
                        xRetorno = -1
                    Else
                        xRetorno = 0
                    End If
                ElseIf snpSelecao!TpCategoria.Value = "D" Then
                    If snpSelecao!inRetificacao.Value = "C" Then
                        xRetorno = 0
                    Else
                        xRetorno = -1
                    End If
                Else
                    xRetorno = 0
                End If

            ElseIf TabPosicaoCampo(x).cdTipoVerba = 3 Then
                If snpSelecao!TpCategoria.Value = "V" Then
                    xRetorno = -1
                Else
                    xRetorno = 0
                End If
            End If
        End If

ExitFunction:
        Return xRetorno

    End Function


    ''' <summary>
    ''' Returns True only when sqTabBase is 1 or lower and AchaRegistro returns 0 for the CPF,
    ''' matrícula, contract, calculation type, habilitação, competence and verb in locTabelaWork.
    ''' The calculation type comes from the form's locTpCalculo, not from the row.
    ''' </summary>
    Private Function funBrancoCodigoTipoBase(ByVal parWork As DAORecordset) As Boolean

        Dim xRetorno As Boolean
        xRetorno = True
        If parWork!sqTabBase.Value > 1 Then
            xRetorno = False
            GoTo ExitFunction
        End If

        If AchaRegistro(locTabelaWork, parWork!nrCpf.Value, parWork!cdMatricula.Value, parWork!sqContrato.Value, locTpCalculo, parWork!sqHabilitacao.Value,
        parWork!dtCompetencia.Value, parWork!cdVerba.Value) <> 0 Then
            xRetorno = False
            GoTo ExitFunction
        End If

ExitFunction:
        Return xRetorno

    End Function
    ''' <summary>
    ''' Returns True only when sqTabBase is 1 or lower and the rubric type is 5. No lookup in
    ''' locTabelaWork is made.
    ''' </summary>
    Private Function funBrancoCodigoTipoIRRF(ByVal parWork As DAORecordset) As Boolean
        Dim xRetorno As Boolean
        xRetorno = True
        If parWork!sqTabBase.Value > 1 Then
            xRetorno = False
            GoTo ExitFunction
        End If

        If parWork!cdTipoRubrica.Value <> 5 Then
            xRetorno = False
            GoTo ExitFunction
        End If

ExitFunction:
        Return xRetorno

    End Function
    ''' <summary>
    ''' A chain of exclusions: the row gets True only if it passes every one. Each test exits at the
    ''' first failure, so AchaRegistro runs only for rows that passed the field checks before it.
    ''' </summary>
    Private Function funBrancoCodigoTipoRemuneBase(ByVal parWork As DAORecordset) As Boolean

        Dim xRetorno As Boolean
        xRetorno = True
        If parWork!sqTabBase.Value > 1 Then
            xRetorno = False
            GoTo ExitFunction
        End If

        If parWork!cdTipoRubrica.Value = 4 Then
            xRetorno = False
            GoTo ExitFunction
        End If

        If parWork!tpCategoria.Value = CATEGORIA_VALE Then
            xRetorno = False
            GoTo ExitFunction
        End If

        ' Verbs 9000 and 9010 are excluded by code, whatever their category.
        If parWork!cdVerba.Value = 9000 Or parWork!cdVerba.Value = 9010 Then
            xRetorno = False
            GoTo ExitFunction
        End If

        If parWork!cdTipoVerba.Value = 4 Then
            xRetorno = False
            GoTo ExitFunction
        End If

        If AchaRegistro(locTabelaWork, parWork!nrCpf.Value, parWork!cdMatricula.Value, parWork!sqContrato.Value, locTpCalculo, parWork!sqHabilitacao.Value,
        parWork!dtCompetencia.Value, parWork!cdVerba.Value) <> 0 Then
            xRetorno = False
            GoTo ExitFunction
        End If

        ' These category tests run after the lookup, so rows in these categories still cause an
        ' AchaRegistro call.
        If parWork!tpCategoria.Value = CATEGORIA_DESCONTO Then
            xRetorno = False
            GoTo ExitFunction
        End If

        If parWork!tpCategoria.Value = CATEGORIA_ADIANTAMENTO Then
            xRetorno = False
            GoTo ExitFunction
        End If

        If parWork!tpCategoria.Value = CATEGORIA_DESCONTO_COOP Then
            xRetorno = False
            GoTo ExitFunction
        End If

        If parWork!tpCategoria.Value = CATEGORIA_PENSAO_ALIMENT Then
            xRetorno = False
            GoTo ExitFunction
        End If

ExitFunction:
        Return xRetorno

    End Function

    ''' <summary>
    ''' Maps a field type constant to a value from the row. Admission and company registration both
    ''' return dtAdmissao, rescission returns dtRescisao, and CBO returns the joined group and code
    ''' from funBuscaCbo. Other types return Nothing, since the untyped xRetorno is never assigned.
    ''' </summary>
    Private Function funValorCampoTabela(ByVal parTp As Short, ByVal parWork As DAORecordset) As Object
        Dim xRetorno

        If parTp = TIPO_DT_ADMISSAO Then
            xRetorno = parWork!dtAdmissao.Value
            GoTo ExitFunction
        End If

        If parTp = TIPO_DT_RESCISAO Then
            xRetorno = parWork!dtRescisao.Value
            GoTo ExitFunction
        End If

        If parTp = TIPO_DT_REGISTRO_EMPRESA Then
            xRetorno = parWork!dtAdmissao.Value
            GoTo ExitFunction
        End If

        If parTp = TIPO_CBO_CARGO Then
            xRetorno = funBuscaCbo(parWork!cdCargo.Value, False)
            GoTo ExitFunction
        End If


ExitFunction:
        Return xRetorno

    End Function
    ''' <summary>
    ''' Builds the employee-list query and changes form state along the way. It forces dismissed
    ''' employees to be included, replaces an organogram of 0 with the main one, and sets
    ''' LocMascara, locNivelCabecalho and LocTamanhoMascara.
    ''' </summary>
    Private Function funMontaSQLCadastro() As String
        Dim xRetorno As String

        xRetorno = ""
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"

        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If


        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        ' The header level is the larger of the totalization and page-break levels, so levels 2
        ' and 3 give 3. If both are 0, no lotação text is measured and the mask length stays 0.
        locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina,
          dadosSelecaoFuncionario.nrNivelTotalizacao,
          dadosSelecaoFuncionario.nrNivelSaltoPagina)

        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            ' The mask length is the character count of the lotação text built for the organogram
            ' at the header level.
            LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If


        xRetorno = "SELECT Funcionario.cdMatricula,Funcionario.sqContrato, nmFuncionario, dtRescisao, Pessoa.NrCpf, Funcionario.NrAgenciaContaCorrente, Funcionario.NrContaCorrente "
        xRetorno = xRetorno & " FROM Funcionario, Pessoa, Lotacao"
        xRetorno = xRetorno & " where Funcionario.CdPessoa = Pessoa.CdPessoa"
        xRetorno = xRetorno & " and Lotacao.cdOrganograma =" & dadosSelecaoFuncionario.cdOrganograma
        xRetorno = xRetorno & " and Lotacao.cdLocal = Funcionario.cdLocal"


        ' Appends the selection filters from dadosSelecaoFuncionario after the fixed joins.
        xRetorno = xRetorno & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        ' Except under filter option "M", only employees with a verb 2100 entry marked retificação
        ' 'B' are listed, and the entry must match the chosen competence, calculation type and
        ' sequence.
        If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "M" Then
            xRetorno = xRetorno & " and exists (Select FichaFinanceira.cdMatricula from FichaFinanceira "
            xRetorno = xRetorno & " where FichaFinanceira.cdMatricula = Funcionario.CdMatricula"
            xRetorno = xRetorno & " AND FichaFinanceira.SqContrato = Funcionario.SqContrato"
            ' The competence mask holds only month and year. Prefixing "01/" gives the first day
            ' of that month, which is formatted month-first inside # delimiters as a Jet/Access
            ' date literal.
            xRetorno = xRetorno & " AND FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6("01/" + mskDataCompetencia(0).FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            xRetorno = xRetorno & " AND FichaFinanceira.tpCalculo = " & locTpCalculo
            xRetorno = xRetorno & " AND FichaFinanceira.sqHabilitacao = " & Val(cboSqCalculo(0).text)
            xRetorno = xRetorno & " AND FichaFinanceira.cdVerba = 2100"
            xRetorno = xRetorno & " AND FichaFinanceira.inRetificacao = 'B')"
        End If


        xRetorno = xRetorno & " ORDER BY "
        xRetorno = xRetorno & " Funcionario.cdMatricula, Funcionario.sqContrato "
ExitFunction:
        Return xRetorno
    End Function

    ''' <summary>
    ''' Builds the query for one employee's payroll entries and stores it in the form field locSQL
    ''' as well as returning it.
    ''' </summary>
    Private Function funSqlFichaFinanceira(ByVal PMatricula, ByVal PContrato) As String

        ' Platform 2 calls the stored procedure sp_LeituraFichaCC instead. Matrícula and contract
        ' are passed twice, then the competence date, calculation type, sequence and organogram,
        ' so this order must match the procedure's parameter list.
        If glbPlataforma = 2 Then
            'Alterado em 03/12/2016 para migrar para store procedure           
            locSQL = "EXEC sp_LeituraFichaCC "
            locSQL = locSQL & PMatricula
            locSQL = locSQL & ", " & PContrato
            locSQL = locSQL & ", " & PMatricula
            locSQL = locSQL & ", " & PContrato
            locSQL = locSQL & ", #" & VB6Methods.Format6("01/" + mskDataCompetencia(0).FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            locSQL = locSQL & ", " & locTpCalculo
            locSQL = locSQL & ", " & Val(cboSqCalculo(0).text)
            locSQL = locSQL & ", " & dadosSelecaoFuncionario.cdOrganograma

        Else

            ' LocSqlCampos is the leading part of the column list, and the columns below are
            ' appended directly to it.
            locSQL = LocSqlCampos

            locSQL = locSQL & " Funcionario.cdEstruturaSalarial, "
            locSQL = locSQL & " Funcionario.cdGrupoFaixaSalarial, "
            locSQL = locSQL & " Funcionario.nrSequenciaFaixa, "
            locSQL = locSQL & " Pessoa.cdPais, Pessoa.cdUf, Pessoa.cdMunicipio,"
            locSQL = locSQL & " FichaFinanceira.dtCompetencia,"
            locSQL = locSQL & " FichaFinanceira.tpCalculo,"
            locSQL = locSQL & " FichaFinanceira.sqHabilitacao,"
            locSQL = locSQL & " FichaFinanceira.cdVerba,"
            locSQL = locSQL & " FichaFinanceira.inRetificacao,"
            locSQL = locSQL & " FichaFinanceira.dtPagamento, FichaFinanceira.vlMensal,"
            locSQL = locSQL & " FichaFinanceira.qtMensal, FichaFinanceira.vlBaseCalculo, FichaFinanceira.vlComplemento,"
            locSQL = locSQL & " Verba.dsAbreviada,Verba.dsVerba, Verba.tpCategoria, Lotacao.cdLotacao, "
            locSQL = locSQL & " Filial.cdLogradouro as LogradouroFilial, Filial.nrSegmento as SegmentoFilial, "
            locSQL = locSQL & " Filial.nrInscricao, Filial.nmFilial, Filial.nrEndereco as nrEnderecoFilial, "
            locSQL = locSQL & " Filial.cdMunicipio as cdCidadeFilial"

            locSQL = locSQL & " FROM Funcionario, FichaFinanceira, Verba, Pessoa, "
            locSQL = locSQL & " Filial, Lotacao "

            locSQL = locSQL & " WHERE (Funcionario.cdMatricula = " & PMatricula
            locSQL = locSQL & " AND  Funcionario.sqContrato = " & PContrato & ")"
            locSQL = locSQL & " AND (FichaFinanceira.cdMatricula = " & PMatricula
            locSQL = locSQL & " AND FichaFinanceira.SqContrato = " & PContrato
            locSQL = locSQL & " AND FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6("01/" + mskDataCompetencia(0).FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            locSQL = locSQL & " AND FichaFinanceira.tpCalculo = " & locTpCalculo
            locSQL = locSQL & " AND FichaFinanceira.sqHabilitacao = " & Val(cboSqCalculo(0).text)
            ' As a string comparison, this keeps every retificação code that sorts at or after
            ' 'A'.
            locSQL = locSQL & " AND FichaFinanceira.inRetificacao >= 'A')" 'Alterado em 27/05/2016 para filtrar a informação desejada
            locSQL = locSQL & " AND ((Verba.CdVerba = FichaFinanceira.cdVerba) "
            ' Only verbs in categories P, V and D are read, unless the checkbox below widens the
            ' set.
            locSQL = locSQL & " AND (Verba.tpCategoria = 'P' or Verba.tpCategoria = 'V' or Verba.tpCategoria = 'D'"
            ' When the box is checked, verbs linked to process type 3 in VerbaTipoProcesso are
            ' also read. The OR is added before the closing "))", so it stays inside the category
            ' group.
            If chkImprimeFormadoras.Value = VBRUN.CheckBoxConstants.vbChecked Then

                locSQL = locSQL & "  OR Verba.cdVerba in(Select cdVerba from VerbaTipoProcesso"
                locSQL = locSQL & "      where cdTipoProcesso = 3)"
            End If
            ' Closes both the category group and the outer group that starts with the Verba join.
            locSQL = locSQL & " ))"
            locSQL = locSQL & " AND (Pessoa.CdPessoa = Funcionario.CdPessoa) "
            locSQL = locSQL & " AND (Filial.CdFilial =Funcionario.CdFilial) "
            locSQL = locSQL & " AND (Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            locSQL = locSQL & " AND Lotacao.CdLocal = Funcionario.CdLocal)"
            ' Entries with a zero or negative monthly value are left out.
            locSQL = locSQL & " AND vlMensal > 0"

            ' Rows are sorted by category sequence, then verb, then retificação.
            locSQL = locSQL & " ORDER BY "
            locSQL = locSQL & " Verba.sqCategoria,  "
            locSQL = locSQL & " FichaFinanceira.cdVerba, "
            locSQL = locSQL & " FichaFinanceira.inRetificacao "

        End If

ExitFunction:
        Return locSQL

    End Function

End Class
