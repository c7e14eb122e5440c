' Builds query text for the employee selection that feeds this module, working through the shared
' string glbSQL. One routine reads the DATABASE parameter from a connection string. The other
' takes the SELECT already held in glbSQL and unions it with a second SELECT. That second SELECT
' picks employees whose financial records carry listed item codes for calculation type 6, worker
' category 13 and the competence year. The combined text is then written back to glbSQL, so glbSQL
' must be filled before the call and read after it.
Imports Torravo.GP.modGLOBAL
Imports Torravo.GP.modGFIP
Imports Torravo.GP.modGPLIB
Imports Torravo.GP.modGPCALCULO
Imports Torravo.GP.modSELECAO
Imports Torravo.GP.modCALENDARIO
Imports Torravo.GP.modTABELA
Imports SULibrary.modSULIB
Imports VBLibrary
Partial Public Module modGPGPS
    ''' <summary>
    ''' Reads the value of the DATABASE key from the connection string through supRetornaParametro,
    ''' with an empty string as the fallback.
    ''' </summary>
    Public Function funNmLogicoBanco(parConnect As String) As String
        Return supRetornaParametro(parConnect, "DATABASE", "")

    End Function

    ''' <summary>
    ''' PTomador, PIncluirTomador, or neither, decides how cdEntidade is filled and which
    ''' cession-history filter applies. Module state it uses: glbSQL, which it reads and replaces,
    ''' and glbSelecaoAutonomo2, which it reads only when PTomador is set.
    ''' </summary>
    Private Sub subConsideraMembro(parTabelaTemp As String, PTomador As Boolean, PInstalacaoGeral As Boolean, PcdFilial As Int16, PdtCompetencia As Object, PCompetencia13 As Boolean, PtpCalculo As Int16, PAutonomo As Boolean, Pseleciona As Boolean, PIncluirTomador As Boolean, PlotacaoQuebra As String, PAnalitico As Boolean, PVerifica13Anual As Boolean, PsqHabilitacao As Int16, PlocTabelaGPS As String, dadosSelecaoFuncionario As Seleciona, Optional PConsideraMembro As Boolean = False)

        Dim strSQL As String

        ' The outer query projects these fourteen names from the derived table A, so both UNION
        ' branches must yield matching columns in this order.
        strSQL = "               Select DISTINCT A.CdMatricula,"
        strSQL = strSQL & " A.tpCalculo,"
        strSQL = strSQL & " A.Nome,"
        strSQL = strSQL & " A.dtAdmissao,"
        strSQL = strSQL & " A.cdAgenteNocivo,"
        strSQL = strSQL & " A.SqContrato,"
        strSQL = strSQL & " A.cdLotacao,"
        strSQL = strSQL & " A.CdCargo,"
        strSQL = strSQL & " A.dtRescisao,"
        strSQL = strSQL & " A.CdFilial,"
        strSQL = strSQL & " A.cdCategoriaTrabalhador,"
        strSQL = strSQL & " A.dtPagamento,"
        strSQL = strSQL & " A.sqPagamento,"
        strSQL = strSQL & " A.cdEntidade"
        strSQL = strSQL & " FROM (("
        ' The existing glbSQL becomes the first UNION branch. It is read here, before it is
        ' overwritten at the end.
        strSQL = strSQL & glbSQL
        strSQL = strSQL & " )UNION( "
        strSQL = strSQL & "Select DISTINCT Funcionario.CdMatricula, FichaFinanceira.tpCalculo,Pessoa.nmFuncionario As Nome, Funcionario.dtAdmissao,Funcionario.cdAgenteNocivo, Funcionario.SqContrato, Lotacao.cdLotacao, Funcionario.CdCargo, Funcionario.dtRescisao, Funcionario.CdFilial, VinculoEmpregaticio.cdCategoriaTrabalhador  "
        ' Constant placeholders fill the payment date and sequence columns, which the second
        ' branch has no source for.
        strSQL = strSQL & " ,' ' as dtPagamento, 0 as sqPagamento"
        LocControle = 1
        If PTomador Then
            strSQL = strSQL & ", EntidadeExterna.CdEntidade, EntidadeExterna.TpInscricao, EntidadeExterna.NrInscricao "
        ElseIf PIncluirTomador Then
            ' This correlated subquery takes the entity from a cession record with inCedido = 0
            ' that covers either the competence date or the last day of the competence month.
            strSQL = strSQL & ", (select cdEntidade from HistoricoCedencia"
            strSQL = strSQL & " Where Funcionario.CdMatricula = HistoricoCedencia.CdMatricula"
            strSQL = strSQL & " AND Funcionario.sqcontrato = HistoricoCedencia.Sqcontrato"
            strSQL = strSQL & " AND  ((#" & VB6Methods.Format6(PdtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            strSQL = strSQL & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim)"
            ' Adding one month and then subtracting one day gives the month's last day: a
            ' competence on the 1st of a 31-day month yields the 31st.
            strSQL = strSQL & " OR    (#" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PdtCompetencia)), "mm/dd/yyyy", 0, 0) & "#"
            strSQL = strSQL & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim))"
            strSQL = strSQL & " and (HistoricoCedencia.inCedido = 0)"
            strSQL = strSQL & ") AS cdEntidade"
            strSQL = strSQL & String.Format(" INTO {0}", (PlocTabelaGPS))
        Else
            strSQL = strSQL & ", 0 as cdEntidade"
        End If
        strSQL = strSQL & " FROM Pessoa, Funcionario, lotacao "
        If PTomador Then strSQL = strSQL & ", EntidadeExterna"
        strSQL = strSQL & ", VinculoEmpregaticio, FichaFinanceira "
        ' The parenthesis opened here is closed by whichever branch of the lotacao prefix test
        ' runs below.
        strSQL = strSQL & " WHERE (Lotacao.CdLocal = Funcionario.CdLocal "
        strSQL = strSQL & " AND Funcionario.CdLocal > 0 "
        If PlotacaoQuebra <> "" Then
            ' This is a prefix match. For PlotacaoQuebra "01" it yields Substring(cdLotacao, 1,2)=
            ' '01'. Doubling quotes keeps a quote in the value from ending the SQL literal.
            strSQL = strSQL & " AND Substring(Lotacao.cdLotacao, 1," & VB6Methods.Len6(PlotacaoQuebra) & ")= '" & Replace(PlotacaoQuebra, "'", "''") & "')"
        Else
            strSQL = strSQL & ")"
        End If
        strSQL = strSQL & " AND (Funcionario.CdMatricula = FichaFinanceira.CdMatricula  AND Funcionario.sqcontrato = FichaFinanceira.Sqcontrato)   "
        strSQL = strSQL & " AND (Pessoa.CdPessoa = Funcionario.cdPessoa) "
        ' Of the two parentheses opened here, the inner one closes after the last item code. The
        ' outer one stays open through the cession, category, organogram and year tests and is
        ' closed by the final "))" of the year condition.
        strSQL = strSQL & " AND ((FichaFinanceira.CdVerba = " & 1110
        strSQL = strSQL & " OR   FichaFinanceira.CdVerba = " & 1111
        strSQL = strSQL & " OR   FichaFinanceira.CdVerba = " & 1160
        strSQL = strSQL & " OR   FichaFinanceira.CdVerba = " & 1309

        strSQL = strSQL & " OR   FichaFinanceira.CdVerba = " & 1302
        strSQL = strSQL & " OR   FichaFinanceira.CdVerba = " & 1300

        strSQL = strSQL & " OR   FichaFinanceira.CdVerba = " & LocCdVerbaSalarioMaternidadeinst_GPS
        strSQL = strSQL & " OR   FichaFinanceira.CdVerba = " & LocCdVerbaSalarioMaternidadeMedia_GPS
        strSQL = strSQL & " OR   FichaFinanceira.CdVerba = " & LocCdVerbaSalarioFamilia_4_GPS_Destino_GPS
        strSQL = strSQL & " OR   FichaFinanceira.CdVerba = " & modGPGPS.LocCdVerbaCovid19

        strSQL = strSQL & " OR   FichaFinanceira.CdVerba = " & 1259

        strSQL = strSQL & " OR   FichaFinanceira.CdVerba = " & 1357


        strSQL = strSQL & " OR   FichaFinanceira.CdVerba = " & 1347


        strSQL = strSQL & " OR   FichaFinanceira.CdVerba = " & 1355
        strSQL = strSQL & " OR   FichaFinanceira.CdVerba = " & 1354
        strSQL = strSQL & " OR   FichaFinanceira.CdVerba = " & 1400

        strSQL = strSQL & " OR   FichaFinanceira.CdVerba = " & 1075 & ")"
        If PTomador Then
            ' With PTomador, only contracts that have an active cession to the joined external
            ' entity in the competence month are kept.
            strSQL = strSQL & " AND EXISTS (SELECT HistoricoCedencia.CdMatricula FROM HistoricoCedencia "
            strSQL = strSQL & " WHERE (FichaFinanceira.cdMatricula = HistoricoCedencia.cdMatricula)  "
            strSQL = strSQL & " AND   (FichaFinanceira.SqContrato = HistoricoCedencia.SqContrato) "
            strSQL = strSQL & " AND   (EntidadeExterna.CdEntidade = HistoricoCedencia.CdEntidade) "
            strSQL = strSQL & " AND  ((#" & VB6Methods.Format6(PdtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            strSQL = strSQL & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim)"
            strSQL = strSQL & " OR    (#" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PdtCompetencia)), "mm/dd/yyyy", 0, 0) & "#"
            strSQL = strSQL & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim))"
            strSQL = strSQL & " and (HistoricoCedencia.inCedido = 0)"
            strSQL = strSQL & ")"


        ElseIf PIncluirTomador = False Then
            ' Without PTomador or PIncluirTomador, contracts with an active cession in the
            ' competence month are excluded.
            strSQL = strSQL & " AND  NOT EXISTS (SELECT HistoricoCedencia.CdMatricula FROM HistoricoCedencia "
            strSQL = strSQL & " WHERE (FichaFinanceira.cdMatricula = HistoricoCedencia.cdMatricula)  "
            strSQL = strSQL & " AND   (FichaFinanceira.SqContrato = HistoricoCedencia.SqContrato) "
            strSQL = strSQL & " AND  ((#" & VB6Methods.Format6(PdtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
            strSQL = strSQL & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim)"
            strSQL = strSQL & " OR    (#" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PdtCompetencia)), "mm/dd/yyyy", 0, 0) & "#"
            strSQL = strSQL & " BETWEEN HistoricoCedencia.DtInicio AND HistoricoCedencia.DtFim))"
            strSQL = strSQL & " and (HistoricoCedencia.inCedido = 0)"
            strSQL = strSQL & ")"
        End If
        strSQL = strSQL & " AND FUNCIONARIO.CDVINCULOEMPREGATICIO = VINCULOEMPREGATICIO.CDVINCULOEMPREGATICIO"
        strSQL = strSQL & " AND FichaFinanceira.tpCalculo = 6 "
        strSQL = strSQL & " AND VINCULOEMPREGATICIO.cdCategoriaTrabalhador = 13"
        strSQL = strSQL & " AND Funcionario.cdCI > 0"
        If PsqHabilitacao > 0 Then
            strSQL = strSQL & " AND sqHabilitacao =" & PsqHabilitacao
        End If
        strSQL = strSQL & " AND (Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & ")"
        ' Only the year is compared, so financial records from any month of the competence year
        ' match.
        strSQL = strSQL & " AND (year(FichaFinanceira.DtCompetencia) = " & Year(CDate(PdtCompetencia)) & "))"
        ' The branch filter is added only when the installation is not general and no lotacao
        ' prefix was given.
        If PInstalacaoGeral = False Then
            If PlotacaoQuebra = "" Then
                strSQL = strSQL & " AND Funcionario.CdFilial = " & PcdFilial
            End If

        End If
        If PTomador Then
            Dim i As Short
            ' Elements from index 1 form the entity list, and a zero after the first element ends
            ' it. For "5","7","0" the loop emits "in (5" and then ",7", and the check after the
            ' loop closes it as "in (5,7)". A first element of exactly "0" instead requests every
            ' entity above zero.
            For i = 1 To CShort(VB6ArrayMethods.UBound6(glbSelecaoAutonomo2, 1))
                If Val(glbSelecaoAutonomo2(i)) = 0 And i > 1 Then
                    Exit For
                ElseIf glbSelecaoAutonomo2(i) = "0" Then
                    strSQL = strSQL & " AND (EntidadeExterna.CdEntidade > 0) "
                    Exit For
                ElseIf i = 1 Then
                    strSQL = strSQL & " AND EntidadeExterna.CdEntidade in ("
                End If
                If i > 1 Then
                    strSQL = strSQL & ","
                End If
                strSQL = strSQL & Val(glbSelecaoAutonomo2(i))
            Next
            ' The closing parenthesis is added only when an IN list was opened. The "> 0" branch
            ' for "0" leaves a zero value at index 1, so nothing is closed there.
            If VB6ArrayMethods.UBound6(glbSelecaoAutonomo2, 1) > 0 Then
                If Val(glbSelecaoAutonomo2(i)) > 0 Then
                    strSQL = strSQL & ")"
                ElseIf i > 1 Then

                    strSQL = strSQL & ")"
                End If
            End If
        End If


        If Pseleciona Then
            ' funSQLSelecao adds the user's selection criteria, built from the temporary table and
            ' the selection data, to this branch only.
            strSQL = strSQL & funSQLSelecao(parTabelaTemp, dadosSelecaoFuncionario)
        End If
        ' Only employment bonds with INSS type C, T, 1 or 2 reach the second branch.
        strSQL = strSQL & " AND (vinculoempregaticio.tpINSS in ('C','T','1','2')) "

        ' The first parenthesis closes the second UNION branch and the second closes the FROM
        ' group, aliasing the result as A.
        strSQL = strSQL & " )) AS A"

        glbSQL = glbSQL & " ORDER BY "
        If PTomador Then
            glbSQL = glbSQL & " A.CdEntidade, "
        End If

        If PInstalacaoGeral = False Then
            glbSQL = glbSQL & " A.CdFilial, "
        End If
        glbSQL = glbSQL & " A.cdCategoriaTrabalhador, A.cdMatricula, A.sqContrato, A.tpCalculo "
        ' glbSQL is left holding the full union text for the caller to execute.
        glbSQL = strSQL
    End Sub

End Module
