' Builds one fixed-width text record of a retired employee's pension data for a given competence
' month. ObterDados queries the retiree by registration and contract and keeps the result set in
' the class-level container locContFuncionarios. For each row that clsCalbefenUtil marks as part
' of the fund, it concatenates the fields in a fixed order. ObterPopulacaoCobertaA and
' obterPopulacaoCobertaB read the container's current row, so they give meaningful results only
' while ObterDados is positioned on a row. ObterValorMensalBeneficio supplies the monthly benefit
' sum from the financial records.
Imports GP.Comum.clsComum
Imports SULibrary
Imports VBLibrary.VB6Methods
Friend Class clsAposentados
    ''' <summary>
    ''' Helper object that supplies the fund lookups, codes and sums placed into the record.
    ''' </summary>
    Private utils As clsCalbefenUtil = New clsCalbefenUtil
    ''' <summary>
    ''' Shared cursor over the query result; the two population helpers read whatever row it is
    ''' currently on.
    ''' </summary>
    Private locContFuncionarios As clsContainer = New clsContainer

    ''' <summary>
    ''' Returns the record for the given registration and contract, or an empty string when no row
    ''' passes the fund check.
    ''' </summary>
    Public Function ObterDados(ByVal pardtCompetencia As DateTime, cdMatricula As Integer, sqContrato As Int16, dadosSelecaoFuncionario As Seleciona) As String
        Dim SQL As String = ""
        Dim funcionario As clsContainer

        Dim dadosAposentado As String = ""
        Dim populacaoCobertoA As String = ""
        Dim beneficio As String = ""
        Dim competencia As String = ""
        Dim contracheque As New clsContainer
        Dim dadosTemp As String = ""

        ' An organogram code of 0 means none was chosen, so the main organogram is used instead.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal
        End If

        Dim WorkFuncionario As Object = "Funcionario"
        ' When the selection ends in a month before glbDtRef's month, or the cession or function
        ' flags are set, a work table named "Work" plus Timer6() as six digits is built from the
        ' selection.
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) < Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            WorkFuncionario = "Work" & Format6(Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(WorkFuncionario, dadosSelecaoFuncionario, False, False, False)
        End If

        SQL = " SELECT DISTINCT PES.NrCPF  "
        SQL &= "     ,1 AS COPMASSA   "
        SQL &= "     ,func.cdMatriculaTitular as cdMatriculaOrigem   "
        SQL &= "     ,func.sqContratoTitular as  sqContratoOrigem    "
        SQL &= "     ,func.CdCargo as cdCargoOrigemAtual"
        SQL &= "     ,cargoOrigem.CdCargo as  cdCargoOrigem"
        SQL &= "     ,EmpOrigemTitular.NrInscricao as CNPJOrigemEE   "
        SQL &= "     ,EmpOrigemTitular.NmEntidade as NmEntidadeOrigemEE   "
        SQL &= "     ,emp.NrInscricao as  CNPJOrigemEmp   "
        SQL &= "     ,emp.NmEmpresa as  NmEntidadeOrigemEmp   "
        SQL &= "     , 1 as poder    "
        SQL &= "     , 1 as TpPoder   "
        SQL &= "     , cargoCalbefenAtual.TpCargo as popCobertaAAtual "
        SQL &= "     , cargoCalbefenOrigem.TpCargo as popCobertaAOrigem "
        SQL &= "     ,func.CdCargo as CargoFunc   "
        SQL &= "     ,AtSaseTipoBeneficio.cdTipoAposentadoriaPara  as popCobertaC  "
        SQL &= "     ,func.cdMatricula   "
        SQL &= "     ,func.SqContrato    "
        SQL &= "     ,pes.NrCpf as CPF   "
        SQL &= "     ,pes.NrPis as PIS   "
        SQL &= "     ,pes.TpSexo   "
        SQL &= "     ,estadoCivilCalbefen.CdEstadoCivil EstadoCivilCalbefen   "
        SQL &= "     ,PES.DtNascimento   "
        SQL &= "     ,func.DtAposentadoria   "
        SQL &= "     ,PES.CdDeficiente "
        ' The LEFT JOINs keep the retiree even when no cargo, benefit-type or marital-status
        ' mapping exists; those columns then come back null. The empresa join has no link to FUNC
        ' and only picks the company glbCdEmpresa.
        SQL &= "  FROM FUNCIONARIO FUNC   "
        SQL &= "  INNER JOIN PESSOA PES ON PES.CdPessoa = FUNC.CdPessoa   "
        SQL &= "  LEFT JOIN EntidadeExterna EmpOrigemTitular on EmpOrigemTitular.cdEntidade = func.cdEntidade   "
        SQL &= "  INNER JOIN empresa emp on emp.cdEmpresa = " & glbCdEmpresa
        SQL &= "  LEFT JOIN AtSaseCargo cargoCalbefenAtual on cargoCalbefenAtual.CdCargo = FUNC.CdCargo"
        SQL &= "  LEFT JOIN CARGO cargoOrigem on cargoOrigem.ID = FUNC.ID_CARGO_ORIGEM"
        SQL &= "  LEFT JOIN AtSaseCargo cargoCalbefenOrigem on cargoCalbefenOrigem.CdCargo = cargoOrigem.CdCargo"
        SQL &= "  LEFT JOIN AtSaseTipoBeneficio  on AtSaseTipoBeneficio.cdTipoAposentadoria = func.cdTipoAposentadoria "
        SQL &= "  LEFT JOIN AtSaseEstadoCivil estadoCivilCalbefen on estadoCivilCalbefen.CdEstadoCivilPara = PES.CdEstadoCivil   "
        SQL &= " WHERE FUNC.inSituacaoFuncional = 2  "
        SQL &= " AND FUNC.cdMatricula = " & cdMatricula
        SQL &= " AND FUNC.sqContrato = " & sqContrato

        If WorkFuncionario <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(WorkFuncionario, SQL)
        End If

        ' The result is loaded into the field, not a local, because ObterPopulacaoCobertaA and
        ' obterPopulacaoCobertaB read it directly.
        locContFuncionarios.LoadFromSQL(SQL, glbDatabaseEmpresaODBC, 0, False)
        locContFuncionarios.MoveFirst()
        Do While Not locContFuncionarios.EOF

            Dim cdMovimentacao As Integer = locContFuncionarios("cdMatricula").AsInteger

            Dim sqMovimentacao As Int16 = locContFuncionarios("SqContrato").AsInteger
            funcionario = utils.ObterDadosFuncFundoPrev(cdMovimentacao, sqMovimentacao, pardtCompetencia)

            ' The record is started again with "1" here, not appended to. If several rows
            ' qualified, only the last one would be returned.
            If funcionario("ehFundoPrev").AsBoolean Then
                dadosAposentado = "1"
                dadosAposentado &= utils.ObterComposicaoMassa(funcionario("CdFundoPrev").AsInteger)

                ' For an Integer, Nothing is 0, so this tests for a non-zero origin cargo. With
                ' one, the external entity's CNPJ and name are used; without one, the company's
                ' are used.
                If locContFuncionarios("cdCargoOrigem").AsInteger <> Nothing Then
                    dadosAposentado &= Format6(locContFuncionarios("CNPJOrigemEE").AsString, "00000000000000", 0, 0)
                    ' The name is cut to 20 characters and right-padded with spaces, so "ABC"
                    ' becomes "ABC" followed by 17 spaces.
                    dadosTemp = Mid(locContFuncionarios("NmEntidadeOrigemEE").AsString, 1, 20)
                    dadosTemp &= String6(20 - Len6(dadosTemp), " ")
                    dadosAposentado &= dadosTemp
                Else
                    dadosAposentado &= Format6(locContFuncionarios("CNPJOrigemEmp").AsString, "00000000000000", 0, 0)
                    dadosTemp = Mid(locContFuncionarios("NmEntidadeOrigemEmp").AsString, 1, 20)
                    dadosTemp &= String6(20 - Len6(dadosTemp), " ")
                    dadosAposentado &= dadosTemp
                End If

                dadosAposentado &= "1"

                dadosAposentado &= "1"

                ' Population A is written first, then population B, which is derived from the same
                ' row.
                populacaoCobertoA = ObterPopulacaoCobertaA()
                dadosAposentado &= populacaoCobertoA
                dadosAposentado &= obterPopulacaoCobertaB(populacaoCobertoA)

                ' A null here means no AtSaseTipoBeneficio row matched the retirement type.
                If IsNull(locContFuncionarios("popCobertaC")) Then
                    dadosAposentado &= "0"
                Else
                    dadosAposentado &= locContFuncionarios("popCobertaC").AsString
                End If

                ' The registration is padded to 13 digits and the contract to 2, so 4521 and 1
                ' give "000000000452101".
                dadosAposentado &= Format6(cdMovimentacao, "0000000000000", 0, 0) & Format6(sqMovimentacao, "00", 0, 0)
                'CPF
                dadosAposentado &= Format6(locContFuncionarios("CPF").AsString, "00000000000", 0, 0)
                'PIS
                dadosAposentado &= Format6(locContFuncionarios("PIS").AsString, "000000000000000", 0, 0)
                dadosAposentado &= utils.ObterSexoCalbefen(locContFuncionarios("TpSexo").AsString)

                ' A non-zero integer counts as True, so a missing or zero mapped marital status is
                ' written as "0".
                If locContFuncionarios("EstadoCivilCalbefen").AsInteger Then
                    dadosAposentado &= locContFuncionarios("EstadoCivilCalbefen").AsString
                Else
                    dadosAposentado &= "0"
                End If

                ' A valid date is written as 10 characters in dd/mm/yyyy form. Otherwise
                ' TruncarString(" ", 10) fills its place.
                If IsDate6(locContFuncionarios("DtNascimento").AsDate) Then
                    dadosAposentado &= Format6(locContFuncionarios("DtNascimento").AsDate, "dd/mm/yyyy", 0, 0)
                Else
                    dadosAposentado &= utils.TruncarString(" ", 10)
                End If

                If IsDate6(locContFuncionarios("DtAposentadoria").AsDate) Then
                    dadosAposentado &= Format6(locContFuncionarios("DtAposentadoria").AsDate, "dd/mm/yyyy", 0, 0)
                Else
                    dadosAposentado &= utils.TruncarString(" ", 10)
                End If

                beneficio = ObterValorMensalBeneficio(cdMovimentacao, sqMovimentacao, pardtCompetencia)
                ' The benefit is written in cents over 10 digits, so 1234.56 becomes "0000123456".
                dadosAposentado &= Format6(beneficio * 100, String6(10, "0"), 0, 0)

                ' The competence date is converted to a string here before it is passed to the
                ' contribution lookup.
                competencia = pardtCompetencia
                dadosAposentado &= utils.ObterValorMensalContribuicao(cdMovimentacao, sqMovimentacao, competencia)

                'Forma de custeio
                dadosAposentado &= "1"

                ' The readjustment percentage takes four digits, and the deficiency code follows
                ' it, or "0" when CdDeficiente is null.
                dadosAposentado &= Format6(utils.CalculaPercentualReajuste(cdMovimentacao, sqMovimentacao), "0000", 0, 0)
                If Not IsNull(locContFuncionarios("CdDeficiente")) Then
                    dadosAposentado &= utils.ObterDeficienciaCALBEFEN(locContFuncionarios("CdDeficiente").AsInteger)
                Else
                    dadosAposentado &= "0"
                End If


                ' Fixed ten-zero field, followed by the dependent count as two digits.
                dadosAposentado &= "0000000000"
                dadosAposentado &= Format6(utils.ObterNumeroDependente(cdMovimentacao, sqMovimentacao, pardtCompetencia), "00", 0, 0)

                contracheque = utils.ObterDadosConjuge(cdMovimentacao, sqMovimentacao)
                ' Without a spouse, 10 spaces stand for the date and "0" for the deficiency code.
                If contracheque("PossuiConjuge").AsBoolean Then
                    dadosAposentado &= Format6(contracheque("DtNascimento").AsDate, "dd/mm/yyyy", 0, 0)
                    dadosAposentado &= contracheque("DeficienciaCalbefen").AsString
                Else
                    dadosAposentado &= "          "
                    dadosAposentado &= "0"
                End If

                contracheque = utils.ObterDtNascimentoDepMaisNovo(cdMovimentacao, sqMovimentacao, pardtCompetencia)

                Dim possuiDep As Boolean = contracheque("PossuiDep").AsBoolean
                Dim defCalbefen As Int16 = 0
                If possuiDep Then
                    defCalbefen = contracheque("DefCalbefen").AsInteger
                    dadosAposentado &= Format6(contracheque("DtNascimento").AsDate, "dd/mm/yyyy", 0, 0)
                    ' The Int16 code is appended as its decimal text, for example "2".
                    dadosAposentado &= defCalbefen
                Else
                    dadosAposentado &= "          "
                    dadosAposentado &= "0"
                End If

                ' The last field pair describes a dependent with deficiency code 2. If the
                ' youngest dependent already has code 2, that dependent is repeated. Otherwise the
                ' youngest dependent with a deficiency is looked up.
                If possuiDep Then
                    If defCalbefen <> 2 Then
                        contracheque = utils.ObterDtNascimentoDepMaisNovoComDeficiencia(cdMovimentacao, sqMovimentacao, pardtCompetencia)

                        If contracheque("PossuiDep").AsBoolean Then
                            dadosAposentado &= Format6(contracheque("DtNascimento").AsDate, "dd/mm/yyyy", 0, 0)
                            dadosAposentado &= "2"
                        Else
                            dadosAposentado &= "          "
                            dadosAposentado &= " "
                        End If
                    Else
                        ' contracheque still holds the youngest-dependent result here, because it
                        ' is only reassigned in the other branch.
                        dadosAposentado &= Format6(contracheque("DtNascimento").AsDate, "dd/mm/yyyy", 0, 0)
                        dadosAposentado &= defCalbefen
                    End If
                Else
                    ' This empty pair uses a space, not "0", for the code, unlike the spouse and
                    ' youngest-dependent pairs.
                    dadosAposentado &= "          "
                    dadosAposentado &= " "
                End If
            End If

            locContFuncionarios.MoveNext()
        Loop

        Return dadosAposentado
    End Function

    ''' <summary>
    ''' Sums vlMensal for one registration and contract in the given competence over the verbas
    ''' listed in AtSaseVerbas with cdTipo 2.
    ''' </summary>
    Private Function ObterValorMensalBeneficio(ByVal parCdMatricula As Integer, ByVal parSqContrtato As Int16, ByVal pardtCompetencia As DateTime) As Double
        Dim SQL As String
        Dim locCont As New SULibrary.clsContainer

        SQL = "      SELECT Sum(vlMensal) AS TOTAL"
        SQL &= "  FROM FICHAFINANCEIRA"
        SQL &= " WHERE cdVerba in (SELECT cdVerba"
        SQL &= "                     FROM AtSaseVerbas"
        SQL &= "                     WHERE cdTipo = 2)"
        ' The date is written between # signs in month-first order, as the date-literal syntax of
        ' the ODBC database expects.
        SQL &= "   AND dtCompetencia = #" & Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        'Cálculo mensal
        SQL &= "   AND tpCalculo =  9 "
        SQL &= "   AND cdMatricula = " & parCdMatricula
        SQL &= "   AND sqContrato = " & parSqContrtato

        Call locCont.LoadFromSQL(SQL, glbDatabaseEmpresaODBC, 0, False)

        ObterValorMensalBeneficio = locCont("TOTAL").AsDouble

    End Function

    ''' <summary>
    ''' Recomputes population A from the current row and only uses a cargo type when A is "5". Type
    ''' 1 maps to "2", type 2 to "1" and any other to "3". Any A other than "5", that is "6" or "0",
    ''' gives "4".
    ''' </summary>
    Private Function obterPopulacaoCobertaB(ByVal parPopulacaoCobertoA As String) As String
        If ObterPopulacaoCobertaA() = "5" Then
            ' A non-zero origin cargo decides which cargo type is read, in the same way as in
            ' ObterPopulacaoCobertaA.
            If locContFuncionarios("cdCargoOrigem").AsInteger Then
                If locContFuncionarios("popCobertaAOrigem").AsInteger = 1 Then
                    Return "2"
                ElseIf locContFuncionarios("popCobertaAOrigem").AsInteger = 2 Then
                    Return "1"
                Else
                    Return "3"
                End If
            Else
                ' For example, with no origin cargo and popCobertaAAtual = 2, A is "5" and this
                ' returns "1".
                If locContFuncionarios("popCobertaAAtual").AsInteger = 1 Then
                    Return "2"
                ElseIf locContFuncionarios("popCobertaAAtual").AsInteger = 2 Then
                    Return "1"
                Else
                    Return "3"
                End If
            End If
        Else
            Return "4"
        End If
    End Function

    ''' <summary>
    ''' Picks the origin cargo if it is non-zero, else the current cargo. That cargo's type 3 gives
    ''' "6" and any other type gives "5". "0" remains when both cargo codes are zero.
    ''' </summary>
    Private Function ObterPopulacaoCobertaA() As String
        Dim resultado As String = "0"
        If locContFuncionarios("cdCargoOrigem").AsInteger Then
            If locContFuncionarios("popCobertaAOrigem").AsInteger = 3 Then
                resultado = "6"
            Else
                resultado = "5"
            End If
        ElseIf locContFuncionarios("cdCargoOrigemAtual").AsInteger Then
            If locContFuncionarios("popCobertaAAtual").AsInteger = 3 Then
                resultado = "6"
            Else
                resultado = "5"
            End If
        End If

        Return resultado

    End Function

End Class
