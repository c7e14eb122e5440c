' Runs the pre-checks for the TCE/RO export file. Each check prints its findings through
' supImprimeLinha and returns False if any item failed, True otherwise. RelatorioCriticas_Pessoal
' and RelatorioCriticas_EstruturaLegal share the same setup. They resolve the organogram and
' lotação mask into dadosSelecaoFuncionario, glfMascara and glfTamanhoMascara, and switch to a
' timestamped work table when the selection needs one. They then build SQL filtered by
' funSQLSelecao and load it into the class-level snpFuncionario, so whichever of them runs last
' owns that recordset. RelatorioCriticas_PessoalAtivos checks system-wide parameter tables and
' then walks a recordset handed in by its caller.
Option Strict Off
Option Explicit On

Imports GP
Imports GP.Comum
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports System.Math
Imports OFControles

Partial Public Class clrGeraArquivoTCERO
    Inherits SUControlador

    '-> Seleção FUNCIONÁRIO


    'Variaveis para arquivo Codificado para o TCE/RO

    Private Function RelatorioCriticas_Pessoal() As Boolean

        ' Checks each employee matched by the current selection for contract situation,
        ' instruction grade and cargo law number. Every employee is checked, even after a failure,
        ' so the printed report lists every gap before False is returned.
        Dim blnRetorno As Boolean
        Dim intNivel As Short
        Dim blnTemErro As Boolean
        ' Holds both the printed text and, briefly, the code returned by RetornaPrerequisitoCargo
        ' in the instruction-grade check.
        Dim strMensagem As String = ""

        '-> Considera que a validação será satisfatória!
        blnRetorno = True

        '-> Utiliza o organograma
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            ' Writing the resolved organogram back into dadosSelecaoFuncionario means
            ' funSQLSelecao and later checks see a real organogram instead of 0.
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        glfMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        '-> Define o tamanho máximo da mascara de acordo com a totalização e com o salto
        intNivel = IIf(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)


        glfTamanhoMascara = 0
        If intNivel > 0 Then
            ' intNivel is the larger of the totalization and page-break levels, e.g. 3 and 2 give
            ' 3. The mask length is the character length of the lotação text built for that level,
            ' and it stays 0 when both levels are 0.
            glfTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, intNivel))
        End If


        '-> Selecao mais complexa

        Dim strSQL As String
        ' With the default name the query's own table references are used unchanged; only a work
        ' table triggers the substitution further down.
        Dim tab As String = "Funcionario"


        ' A work table is built when the selection's month/year differs from glbDtRef's
        ' month/year, or when the cedência or função flag is set. Only mm/yyyy is compared, so two
        ' days in the same month count as equal.
        If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or
                dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' The name is "Work" plus Timer6 formatted to six digits, e.g. 36000 gives
            ' "Work036000". The same tab value must reach subTabWorkFuncionarioSubstituicao below.
            tab = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(tab, dadosSelecaoFuncionario, False, False, False)
        End If

        ' Only the year of the period field is kept. It feeds the rescission filter, so
        ' FormattedText must hold text that Year can parse.
        glfDtMovimento = Year(mskPeriodo.FormattedText)

        '-> Utiliza o organograma
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            ' Repeats the lookup only if the organogram is still 0, so normally it changes
            ' nothing.
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        '->Buscando a mascara do organograma
        glfMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        strSQL = "SELECT  "
        strSQL = strSQL & "  Funcionario.cdMatricula,            "
        strSQL = strSQL & "  Funcionario.Sqcontrato,             "
        strSQL = strSQL & "  Funcionario.cdPessoa,               "
        strSQL = strSQL & "  Funcionario.cdVinculoEmpregaticio,  "
        strSQL = strSQL & "  Funcionario.cdFuncaoCargo,          "
        strSQL = strSQL & "  Funcionario.cdCargo,                "
        strSQL = strSQL & "  Funcionario.nrNivelCargo,           "
        strSQL = strSQL & "  Funcionario.dtAdmissao,             "
        strSQL = strSQL & "  Funcionario.inSituacaoFuncional,    "
        strSQL = strSQL & "  Funcionario.cdlocal,                "
        strSQL = strSQL & "  Funcionario.dtAposentadoria,        "
        strSQL = strSQL & "  Cargo.nrLeiCargo,                   "
        strSQL = strSQL & "  Cargo.dtLeiCargo,                   "
        strSQL = strSQL & " Pessoa.NMpessoa, Pessoa.NrCPF,Pessoa.NrPis, Cargo.DsCargo, Cargo.nrLeiCargo, "
        strSQL = strSQL & " TipoCargo.inComissionado AS FKINCOMISSIONADO, VinculoEmpregaticio.tpRegimeContrato AS FKREGIMECONTRATO, PELDEVEXSituacaoContrato.CdSituacaoTC AS FKSITUACAOCONTRATO, "
        ' FKHORASMES is the largest qtIntegral of verba 2100 at the matrícula's latest competência
        ' among tpCalculo 9 rows. The outer MAX does not filter on tpCalculo, and the value is
        ' Null when the employee has no such rows.
        strSQL = strSQL & " (SELECT MAX(qtIntegral) FROM FichaFinanceira WHERE cdVerba = 2100 AND cdMatricula = Funcionario.CdMatricula AND dtCompetencia = (SELECT MAX(dtCompetencia) FROM FichaFinanceira WHERE cdMatricula=Funcionario.CdMatricula and tpCalculo=9 AND cdVerba=2100)) AS FKHORASMES, "
        strSQL = strSQL & " PELDEVEXCargoRegimeJuridico.CdGrauInstrucaoTC AS FKNIVELTC "
        strSQL = strSQL & " FROM Funcionario LEFT JOIN VinculoEmpregaticio ON Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio"
        ' These joins are LEFT joins, so an employee with no mapping still appears with Null in
        ' FKSITUACAOCONTRATO or FKNIVELTC. The loop then reports the employee instead of silently
        ' dropping them.
        strSQL = strSQL & " LEFT JOIN PELDEVEXSituacaoContrato ON Funcionario.cdSituacaoContrato = PELDEVEXSituacaoContrato.CdSituacaoGP "
        strSQL = strSQL & ", Pessoa, Cargo LEFT JOIN TipoCargo ON Cargo.TpCargo = TipoCargo.cdTipoCargo "
        strSQL = strSQL & " LEFT JOIN PELDEVEXCargoRegimeJuridico ON PELDEVEXCargoRegimeJuridico.CdCargo = Cargo.CdCargo "
        strSQL = strSQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa and Funcionario.CdCargo = Cargo.CdCargo "
        ' Keeps employees who were never dismissed, or who were dismissed on or after 1 January of
        ' the period year, written as a #...# date literal.
        strSQL = strSQL & String.Format(" AND (dtRescisao is null or dtRescisao >=  #01/01/{0}#) ", glfDtMovimento)
        ' funSQLSelecao's text is appended straight after the WHERE conditions and before ORDER
        ' BY, so it has to continue that WHERE clause.
        strSQL = strSQL & funSQLSelecao(tab, dadosSelecaoFuncionario)
        strSQL = strSQL & " ORDER BY Pessoa.Nmpessoa, Funcionario.dtAdmissao "

        If tab <> "Funcionario" Then
            ' Rewrites the finished SQL so it reads from the work table created above.
            strSQL = subTabWorkFuncionarioSubstituicao(tab, strSQL)
        End If

        '-> Filtra a tabela de funcionário


        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpFuncionario) Then Return blnRetorno
        ' The rows go into the class-level snpFuncionario. With no rows the mouse pointer is reset
        ' and True is returned without printing anything.
        If snpFuncionario.EOF Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Return blnRetorno
        End If

        Do While Not snpFuncionario.EOF
            ' Reset per employee so the blank line and "Validando pessoa" header print once, just
            ' before that person's first failing check. Every check repeats the same header block.
            blnTemErro = False

            '1 - Situação de contrato (PELDEVEX)
            If IsNull(snpFuncionario("FKSITUACAOCONTRATO").Value) Then
                If blnTemErro = False Then
                    blnTemErro = True
                    strMensagem = ""
                    supImprimeLinha(strMensagem, "")
                    strMensagem = "Validando pessoa: " & snpFuncionario("NmPessoa").Value & " (Cargo: " & snpFuncionario("dsCargo").Value & ")"
                    supImprimeLinha(strMensagem, "")
                End If
                strMensagem = "    -> Situação de contrato inválido ou não parametrizado."
                supImprimeLinha(strMensagem, "")
                blnRetorno = False
            ElseIf snpFuncionario("FKSITUACAOCONTRATO").Value > 8 Then
                If blnTemErro = False Then
                    blnTemErro = True
                    strMensagem = ""
                    supImprimeLinha(strMensagem, "")
                    strMensagem = "Validando pessoa: " & snpFuncionario("NmPessoa").Value & " (Cargo: " & snpFuncionario("dsCargo").Value & ")"
                    supImprimeLinha(strMensagem, "")
                End If
                strMensagem = "    -> Situação de contrato inválido ou não parametrizado."
                supImprimeLinha(strMensagem, "")
                blnRetorno = False
            End If

            '9 - Grau de instrução (PELDEVEX)
            If IsNull(snpFuncionario("FKNIVELTC").Value) Then
                If blnTemErro = False Then
                    blnTemErro = True
                    strMensagem = ""
                    supImprimeLinha(strMensagem, "")
                    strMensagem = "Validando pessoa: " & snpFuncionario("NmPessoa").Value & " (Cargo: " & snpFuncionario("dsCargo").Value & ")"
                    supImprimeLinha(strMensagem, "")
                End If
                strMensagem = "    -> Grau de instrução inválido ou não parametrizado."
                supImprimeLinha(strMensagem, "")
                blnRetorno = False
            Else
                ' Only consulted when FKNIVELTC is present. The returned code must be exactly one
                ' of the two-character strings "00" to "04", so for example "05" or "4" is
                ' reported. strMensagem is overwritten right after this test.
                strMensagem = RetornaPrerequisitoCargo(snpFuncionario)
                If strMensagem <> "00" And strMensagem <> "01" And strMensagem <> "02" And strMensagem <> "03" And strMensagem <> "04" Then
                    If blnTemErro = False Then
                        blnTemErro = True
                        strMensagem = ""
                        supImprimeLinha(strMensagem, "")
                        strMensagem = "Validando pessoa: " & snpFuncionario("NmPessoa").Value & " (Cargo: " & snpFuncionario("dsCargo").Value & ")"
                        supImprimeLinha(strMensagem, "")
                    End If
                    strMensagem = "    -> Grau de instrução inválido ou não parametrizado."
                    supImprimeLinha(strMensagem, "")
                    blnRetorno = False
                End If
            End If

            '-> Número da lei do cargo
            If IsNull(snpFuncionario("nrLeiCargo").Value) Or Trim(snpFuncionario("nrLeiCargo").Value) = "" Then
                If blnTemErro = False Then
                    blnTemErro = True
                    strMensagem = ""
                    supImprimeLinha(strMensagem, "")
                    strMensagem = "Validando pessoa: " & snpFuncionario("NmPessoa").Value & " (Cargo: " & snpFuncionario("dsCargo").Value & ")"
                    supImprimeLinha(strMensagem, "")
                End If
                strMensagem = "    -> Número da lei do cargo não parametrizado."
                supImprimeLinha(strMensagem, "")
                blnRetorno = False
            End If

            snpFuncionario.MoveNext()
        Loop

        ' False if any employee failed any of the three checks.
        Return blnRetorno
    End Function

    ''' <summary>
    ''' The parameter hides the class field of the same name. The caller must supply a recordset
    ''' with EstadoCivil and NmPessoa columns; it is read from its current position to EOF and left
    ''' at EOF.
    ''' </summary>
    Private Function RelatorioCriticas_PessoalAtivos(ByVal snpFuncionario As DAORecordset) As Boolean
        Dim blnRetorno As Boolean
        Dim intNivel As Short
        Dim strMensagem As String = ""
        Dim blnTemErro As Boolean

        '-> Considera que a validação será satisfatória!
        blnRetorno = True

        '-> Utiliza o organograma
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        '->Buscando a mascara do organograma
        glfMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        '-> Define o tamanho máximo da mascara de acordo com a totalização e com o salto
        intNivel = IIf(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        glfTamanhoMascara = 0
        If intNivel > 0 Then
            glfTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, intNivel))
        End If

        '#########################################################################################
        '###### 0 - Validacao Parametrizacao do sistema ##########################################
        '#########################################################################################
        Dim snpPELDEVEX As DAORecordset

        ' Only existence matters here: at least one GRAUDEPENDENCIA row must map to one of the
        ' listed eSocial codes, hence TOP 1.
        funCreateRecordsetEx(" SELECT TOP 1 CDGRAUDEPENDENCIA FROM GRAUDEPENDENCIA WHERE cdGrauDependencia_eSocial In (72004,72003, 44001,72001)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, 2, snpPELDEVEX)

        ' blnTemErro here only marks that a blank separator line was already printed for the
        ' parameter section; it is not per person.
        If snpPELDEVEX.EOF Then
            If blnTemErro = False Then
                blnTemErro = True
                strMensagem = ""
                supImprimeLinha(strMensagem, "")
            End If

            strMensagem = "    -> Grau de dependência não parametrizado."
            supImprimeLinha(strMensagem, "")
            blnRetorno = False
        End If

        ' Each of the five SELECTs is an aggregate without GROUP BY, so it yields a row even when
        ' no verba is mapped for that type. COALESCE turns the Null MAX into 0, so an unmapped
        ' type arrives as Valor 0 instead of being absent. The snpPELDEVEX variable is reused for
        ' this query.
        funCreateRecordsetEx("Select tipoSomatorio, Valor FROM (
                                    Select  " & Val(enuTipoSomatorio.PisoSalarial) & " AS tiposomatorio, 
                                    coalesce( max(cdverba) ,0) as Valor 
                                    from  PELDEVEXDeParaPessoalAtivoSomatorioVerbas PELDEVEX 
                                    where PELDEVEX.TipoSomatorio = " & Val(enuTipoSomatorio.PisoSalarial) & " 
                                    UNION
                                    select " & Val(enuTipoSomatorio.Gratificacoes) & " AS tiposomatorio, 
                                    coalesce( max(cdverba) ,0) as Valor 
                                    from  PELDEVEXDeParaPessoalAtivoSomatorioVerbas PELDEVEX 
                                    where PELDEVEX.TipoSomatorio = " & Val(enuTipoSomatorio.Gratificacoes) & "
                                    UNION 
                                    select " & Val(enuTipoSomatorio.Gratificacoes_Funcao_Cargo_Comissionado) & " AS tiposomatorio, 
                                    coalesce( max(cdverba) ,0) as Valor 
                                    from  PELDEVEXDeParaPessoalAtivoSomatorioVerbas PELDEVEX 
                                    where PELDEVEX.TipoSomatorio =  " & Val(enuTipoSomatorio.Gratificacoes_Funcao_Cargo_Comissionado) & "
                                    UNION
                                    select " & Val(enuTipoSomatorio.Auxilios_Indenizacoes) & " AS tiposomatorio, 
                                    coalesce( max(cdverba) ,0) as Valor 
                                    from  PELDEVEXDeParaPessoalAtivoSomatorioVerbas PELDEVEX 
                                    where PELDEVEX.TipoSomatorio = " & Val(enuTipoSomatorio.Auxilios_Indenizacoes) & " 
                                    UNION
                                    select " & Val(enuTipoSomatorio.Outras_Verbas) & " AS tiposomatorio, 
                                    coalesce( max(cdverba) ,0) as Valor 
                                    from  PELDEVEXDeParaPessoalAtivoSomatorioVerbas PELDEVEX 
                                    where PELDEVEX.TipoSomatorio = " & Val(enuTipoSomatorio.Outras_Verbas) & " 
                ) teste
                order by tiposomatorio ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, 2, snpPELDEVEX)

        Do While Not snpPELDEVEX.EOF

            ' The blank line is printed before the first row whether or not any type turns out to
            ' be missing, unless the dependency message already printed one.
            If blnTemErro = False Then
                blnTemErro = True
                strMensagem = ""
                supImprimeLinha(strMensagem, "")
            End If


            ' Example: with no verba mapped for Gratificações, that row comes back as that type
            ' with Valor 0. It prints "O tipo de somatório Gratificações não está parametrizado."
            ' and the result becomes False.
            If snpPELDEVEX("valor").Value = 0 Then
                strMensagem = "O tipo de somatório "

                ' The query only produces the five listed types; any other value would leave the
                ' type name out of the message.
                Select Case snpPELDEVEX("tipoSomatorio").Value
                    Case enuTipoSomatorio.PisoSalarial
                        strMensagem += "Piso Salarial"
                    Case enuTipoSomatorio.Gratificacoes
                        strMensagem += "Gratificações"
                    Case enuTipoSomatorio.Gratificacoes_Funcao_Cargo_Comissionado
                        strMensagem += "Gratificações Função / Cargo Comissionado"
                    Case enuTipoSomatorio.Auxilios_Indenizacoes
                        strMensagem += "Auxílios Indenizações"
                    Case enuTipoSomatorio.Outras_Verbas
                        strMensagem += "Outras Verbas"

                End Select

                strMensagem += " não está parametrizado."
                supImprimeLinha(strMensagem, "")
                blnRetorno = False
            End If

            snpPELDEVEX.MoveNext()
        Loop

        '#########################################################################################
        '###### 7 - Validacao Para Pessoal Ativo  ################################################
        '#########################################################################################
        Do While Not snpFuncionario.EOF
            ' The flag is reset for each person so each one gets their own header, here without
            ' the cargo.
            blnTemErro = False

            '4 - Estado civil
            If snpFuncionario("EstadoCivil").Value <= 0 Then
                If blnTemErro = False Then
                    blnTemErro = True
                    strMensagem = ""
                    supImprimeLinha(strMensagem, "")
                    strMensagem = "Validando pessoa: " & snpFuncionario("NmPessoa").Value
                    supImprimeLinha(strMensagem, "")
                End If
                strMensagem = "    -> Estado Civil do e-Social não parametrizado."
                supImprimeLinha(strMensagem, "")
                blnRetorno = False
            End If

            ' Example: EstadoCivil 4 fails this test and prints the same message as a zero value
            ' would.
            If snpFuncionario("EstadoCivil").Value > 3 Then
                If blnTemErro = False Then
                    blnTemErro = True
                    strMensagem = ""
                    supImprimeLinha(strMensagem, "")
                    strMensagem = "Validando pessoa: " & snpFuncionario("NmPessoa").Value
                    supImprimeLinha(strMensagem, "")
                End If
                strMensagem = "    -> Estado Civil do e-Social não parametrizado."
                supImprimeLinha(strMensagem, "")
                blnRetorno = False
            End If

            snpFuncionario.MoveNext()
        Loop

        ' False if any parameter table or any person failed.
        Return blnRetorno
    End Function

    ''' <summary>
    ''' Checks each cargo reached by the current selection for a TC legal regime, a creation-law
    ''' number and a creation-law date. Rows are cargos rather than people, so messages name the
    ''' cargo code and description.
    ''' </summary>
    Private Function RelatorioCriticas_EstruturaLegal() As Boolean
        Dim blnRetorno As Boolean
        Dim intNivel As Short

        Dim blnTemErro As Boolean
        Dim strMensagem As String

        '-> Considera que a validação será satisfatória!
        blnRetorno = True
        ' Supplies the SQL fragment for budgeted vacancies and is released at the end of the
        ' normal path.
        Dim cQuadroVagas As New clsQuadroVagas

        '-> Utiliza o organograma
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        '->Buscando a mascara do organograma
        glfMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        '-> Define o tamanho máximo da mascara de acordo com a totalização e com o salto
        intNivel = IIf(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        glfTamanhoMascara = 0
        If intNivel > 0 Then
            glfTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, intNivel))
        End If


        '-> Selecao mais complexa

        Dim strSQL As String
        Dim tab As String = "Funcionario"


        If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or
                dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            tab = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(tab, dadosSelecaoFuncionario, False, False, False)
        End If

        glfDtMovimento = Year(mskPeriodo.FormattedText)

        '-> Utiliza o organograma
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        '->Buscando a mascara do organograma
        glfMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        strSQL = ""
        ' DISTINCT collapses employees who share a cargo. A cargo is listed once per distinct
        ' combination of these columns rather than once per employee.
        strSQL = strSQL & " SELECT DISTINCT Cargo.DsCargo, Cargo.nrLeiCargo, cargo.DtLeiCargo, Cargo.CdCargo,                                                                         "
        strSQL = strSQL & "  TipoCargo.inComissionado AS FKINCOMISSIONADO "
        ' The returned text is inserted directly into the column list between FKINCOMISSIONADO and
        ' the regime column. It is computed for the selection's end date and tied to
        ' cargo.cdcargo.
        strSQL = strSQL & cQuadroVagas.RetornaSqlQuantidadeVagasOrcadas(dadosSelecaoFuncionario.dtAte, "cargo.cdcargo")
        strSQL = strSQL & " ,PELDEVEXCargoRegimeJuridico.CdRegimeJuridicoCargoTC                                                                                            "
        strSQL = strSQL & "  FROM Funcionario LEFT JOIN VinculoEmpregaticio ON Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio            "
        strSQL = strSQL & "  LEFT JOIN PELDEVEXSituacaoContrato ON Funcionario.cdSituacaoContrato = PELDEVEXSituacaoContrato.CdSituacaoGP                                       "
        strSQL = strSQL & "                                                                                                                                             "
        strSQL = strSQL & " , Pessoa, Cargo LEFT JOIN TipoCargo ON Cargo.TpCargo = TipoCargo.cdTipoCargo                                                                "
        strSQL = strSQL & " LEFT JOIN PELDEVEXCargoRegimeJuridico ON PELDEVEXCargoRegimeJuridico.CdCargo = Cargo.CdCargo                                                        "
        strSQL = strSQL & "  WHERE Funcionario.CdPessoa = Pessoa.CdPessoa and Funcionario.CdCargo = Cargo.CdCargo                                                       "
        ' Comparing Year(dtRescisao) with the period year keeps the same employees as the
        ' date-literal form in RelatorioCriticas_Pessoal: those never dismissed or dismissed in
        ' that year or later.
        strSQL = strSQL & String.Format("  AND (dtRescisao is null or Year(dtRescisao) >= {0})                                                                     ", glfDtMovimento)
        strSQL = strSQL & funSQLSelecao(tab, dadosSelecaoFuncionario)
        strSQL = strSQL & "  ORDER BY Cargo.DsCargo                                                                                                                     "


        ' Same work-table substitution as in RelatorioCriticas_Pessoal, using the tab name chosen
        ' above.
        If tab <> "Funcionario" Then
            strSQL = subTabWorkFuncionarioSubstituicao(tab, strSQL)
        End If

        '-> Filtra a tabela de funcionário
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpFuncionario) Then Return blnRetorno
        ' An empty result prints nothing and keeps True.
        If snpFuncionario.EOF Then
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Return blnRetorno
        End If

        ' There is no per-cargo header. Each failure prints its own blank line and message, so a
        ' cargo missing all three items produces three separated messages.
        Do While Not snpFuncionario.EOF

            '2 - Regime Jurídico
            If IsNull(snpFuncionario("CdRegimeJuridicoCargoTC").Value) Then
                strMensagem = ""
                supImprimeLinha(strMensagem, "")
                strMensagem = "    -> Regime jurídico não parametrizado para o cargo " & snpFuncionario("CdCargo").Value & " - " & snpFuncionario("dsCargo").Value
                supImprimeLinha(strMensagem, "")
                blnRetorno = False
            End If
            '4 - Número da lei de criação 
            If IsNull(snpFuncionario("nrLeiCargo").Value) Or Trim(snpFuncionario("nrLeiCargo").Value) = "" Then

                strMensagem = ""
                supImprimeLinha(strMensagem, "")
                strMensagem = "    -> Número da lei não parametrizado para o cargo " & snpFuncionario("CdCargo").Value & " - " & snpFuncionario("dsCargo").Value
                supImprimeLinha(strMensagem, "")
                blnRetorno = False
            End If

            '4 - Data da lei de criação do cargo
            If IsNull(snpFuncionario("dtLeiCargo").Value) Or Trim(snpFuncionario("dtLeiCargo").Value) = "" Then

                strMensagem = ""
                supImprimeLinha(strMensagem, "")
                strMensagem = "    ->  Data da lei de criação não parametrizado para o cargo " & snpFuncionario("CdCargo").Value & " - " & snpFuncionario("dsCargo").Value
                supImprimeLinha(strMensagem, "")
                blnRetorno = False
            End If


            ' Advances to the next cargo row; all cargos are checked even after a failure.
            snpFuncionario.MoveNext()
        Loop

        ' Reached only when rows were read; the early returns above leave the object to go out of
        ' scope.
        cQuadroVagas = Nothing

        ' False if any cargo lacked its regime, law number or law date.
        Return blnRetorno
    End Function

End Class
