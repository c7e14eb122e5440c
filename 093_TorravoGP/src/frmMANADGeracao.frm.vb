Imports GP.Comum
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL


Partial Friend Class frmMANADGeracao
	Inherits frmBase

	
    Private Sub Gera_K300_Folha()

        locRegistro = "K300" & LocSeparador.Value
        '****************************************
        'DADOS DO FUNCIONÁRIO
        '****************************************
        'K300	500	Informações do Empregado/Estagiário	O	50	Filler	X	040	050	'K300'
        If chkIncluirTomador.Value <> 0 Then

            'Se for cedido procurar a matricula e contrato selecionados
            'OBS: Não ira pegar o mesmo historico cedencia que foi usado para montagem do CDV ou cedente
            glbSQL = "Select EntidadeExterna.cdEntidade, EntidadeExterna.nmEntidade, EntidadeExterna.nrInscricao "
            glbSQL = glbSQL & " from HistoricoCedencia, EntidadeExterna "
            glbSQL = glbSQL & " where EntidadeExterna.cdEntidade = HistoricoCedencia.cdEntidade"
            glbSQL = glbSQL & " and inPagamento = 0"
            glbSQL = glbSQL & " AND inCedido = 0"

            glbSQL = glbSQL & " AND HistoricoCedencia.cdMatricula = " & snpFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " AND HistoricoCedencia.sqContrato = " & snpFuncionario("sqContrato").Value
            ' Period end is dtAte plus one month minus one day. For a dtAte on the 1st of a 30-day
            ' month this gives the 30th, so the whole last month is covered.
            glbSQL = glbSQL & " and ((HistoricoCedencia.DtInicio Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#)"

            glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#)"

            ' Open-ended assignments (no DtFim) are tested against the end of dtDe's month, not
            ' dtAte's.
            glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy", 0, 0) & "#)"

            glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim >= #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and HistoricoCedencia.DtInicio <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#))"

            ' Grouping collapses several matching assignment rows for the same entity into one.
            glbSQL = glbSQL & " group by EntidadeExterna.cdEntidade,EntidadeExterna.nrInscricao, nmEntidade"
            glbSQL = glbSQL & " order by EntidadeExterna.cdEntidade,EntidadeExterna.nmEntidade"

            ' If this query fails, the routine leaves without writing any K300 line for this
            ' entry.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDynaset, glbPlataforma, snpWork) Then Exit Sub
            'NrInscricao
            If snpWork.EOF Then
                ' The company number is padded to 14 digits and cut to its first 8. The branch
                ' number is cut to 6 characters and then padded to 6.
                locRegistro = locRegistro & Mid(Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000" _
                 , 0, 0), 1, 8) & Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) & _
                 LocSeparador.Value
            Else
                locRegistro = locRegistro & Mid(Format6(snpFuncionario("NrInscricaoEmpresa").Value, "000000000000" _
                 , 0, 0), 1, 8) & Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) & _
                 LocSeparador.Value
            End If
        Else
            'Nr Tomador
            locRegistro = locRegistro & Mid(Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000" _
                     , 0, 0), 1, 8) & Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) & _
                     LocSeparador.Value
        End If
        'cd Tipo de folha
        glbItemSelect = BuscaDescricao(locTabTipoFolha, 9, "cdTipoFolha", "cdTipoFolhaManard", "")
        ' Val turns a missing or non-numeric mapped code into 0.
        locRegistro = locRegistro & Format6(Val(glbItemSelect), "0", 0, 0) & LocSeparador.Value
        '03	03	03	N	02	Código de Lotação	-	000	002	Código de Lotação incluído no Cadastro de Funcionários do Sistema de Folha de Pagamento
        If locGeraAgrupado = 1 Then
            ' In grouped output the 4-digit company code is put in front, e.g. company 7 gives
            ' "0007" followed by the department code, to keep codes from different companies
            ' apart.
            locRegistro = locRegistro & Format6(Format6(locEmpresaAtual, "0000", 0, 0), "@@@@", 0, 0) & Trim(snpFuncionario("cdLotacao").Value) & LocSeparador.Value
        Else
            locRegistro = locRegistro & Trim(snpFuncionario("cdLotacao").Value) & LocSeparador.Value
        End If
        'Cd Matricula
        '04	05	06	N	15	Código da Matrícula	-	003	017	Matrícula do empregado/estagiário no BRASIL (Código interno do Sistema de Folha de Pagamento)
        If locGeraAgrupado = 1 Then
            ' The same 4-digit company code is put in front of matricula/contract here, e.g.
            ' "00071234/1".
            locRegistro = locRegistro & Format6(Format6(locEmpresaAtual, "0000", 0, 0), "@@@@", 0, 0) & _
                          snpFuncionario("cdMatricula").Value & "/" & snpFuncionario("sqContrato").Value & LocSeparador.Value
        Else
            locRegistro = locRegistro & snpFuncionario("cdMatricula").Value & "/" & snpFuncionario("sqContrato").Value & LocSeparador.Value
        End If
        
        '05	07	07	N	06	Mês e Ano de Competência	Compare com filtro 'de'	018	023	Mês/ano de competência dos eventos dispostos neste arquivo (MMAAAA).
        If Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) Then
            locRegistro = locRegistro & Format6(locDtControle, "MMYYYY", 0, 0) & LocSeparador.Value
        Else
            locRegistro = locRegistro & Format6(dadosSelecaoFuncionario.dtDe, "MMYYYY", 0, 0) & LocSeparador.Value
        End If
        
        'OBS: Buscar a Verba da Empresa
        locAuxVerba = funVerificaVerba(locEmpresaAtual, snpFichaFinanceira("cdVerba").Value, "")
        ' The pay item is the company's own code returned by funVerificaVerba, not the raw
        ' cdVerba.
        locRegistro = locRegistro & locAuxVerba & LocSeparador.Value
        TiraEnter()
        
        ' The key is taken here, before the amount and flags are appended, so cdChave holds the
        ' line only up to the pay item and never the value or incidences.
        locchave.Value = locRegistro
        '08	10	19	N	10	Valor	-	026	035	Valor do Evento. O Valor não deve possuir separador de milhar e deve ser separado por um ponto “.” ao invés de vírgula.
        'Formatar valores - 02 Casas Decimais (.00)
        locRegistro = locRegistro & Format6(TruncaDecimal(snpFichaFinanceira("Valor").Value, 2), "######0.00", 0, 0) & LocSeparador.Value
        '09	20	20	N	01	Indicador do Tipo do Evento	-	036	final	0 = provento
        '1 = imposto sobre rendimentos na fonte
        '2 = desconto*
        '6 = informação
        Select Case snpFichaFinanceira("TpCategoria").Value
            ' Category V is written as P and F as O. Any other category code is copied as it
            ' stands.
            Case "V"
                locRegistro = locRegistro & "P" & LocSeparador.Value
            Case "F"
                locRegistro = locRegistro & "O" & LocSeparador.Value
            Case Else
                locRegistro = locRegistro & snpFichaFinanceira("TpCategoria").Value & LocSeparador.Value
        End Select

        '10	21	21	N	01	Indicador da Incidência de IRPF	-	final
        'Î	Incidência
        '	0 = não incide
        '1 = incide
        locRegistro = locRegistro & snpFichaFinanceira("inBaseIRRF").Value & LocSeparador.Value

        '11	22	22	N	01	Indicador da Incidência de INSS
        '-		final
        If snpFuncionario("tpINSS").Value = "E" Or snpFuncionario("tpINSS").Value = "N" Then
            ' For tpINSS E or N the incidence is forced to 9 whatever inBasePS holds. No separator
            ' follows this last field.
            locRegistro = locRegistro & "9"
        Else
            locRegistro = locRegistro & snpFichaFinanceira("inBasePS").Value
        End If
        '	0 = não incide
        '1 = incide
        TiraEnter()
        ' Keeps the finished line after the trailing cleanup.
        LocRegistro_300 = locRegistro

        'Gravar na tabela WorkManAd1
        glbSQL = " INSERT INTO " & locTabelaWorkManad1 & " (cdChave,CdRegistro,cdMatricula,sqContrato,DsConteudo,"
        glbSQL = glbSQL & "NrInscricao, CdPessoa,nmFuncionario, DtCompetencia ) " & " VALUES ( "
        ' Quotes inside text are doubled because every text value is wrapped in double quotes.
        glbSQL = glbSQL & """" & supDuplicaAspas(locchave.Value) & ""","  'cdChave
        glbSQL = glbSQL & """" & supDuplicaAspas("K300") & ""","  'CdRegistro
        glbSQL = glbSQL & snpFuncionario("cdMatricula").Value & ","  'cdMatricula
        glbSQL = glbSQL & snpFuncionario("sqContrato").Value & ","  'Sqcontrato
        glbSQL = glbSQL & """" & supDuplicaAspas(locRegistro) & ""","  'Conteudo da linha
        glbSQL = glbSQL & Mid(Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & Format6(Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) & ","  'NrInscricao
        glbSQL = glbSQL & snpFuncionario("cdPessoa").Value & ","  'CdPessoa
        glbSQL = glbSQL & """" & supDuplicaAspas(snpFuncionario("nmFuncionario").Value) & ""","  'nmFuncionario
        ' DtCompetencia is always dtDe, even when the line's competence came from locDtControle.
        glbSQL = glbSQL & "#" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"  'DtCompetencia
        glbSQL = glbSQL & ")"
        ' If the insert fails the routine just returns.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAddNew, glbPlataforma) Then Exit Sub

    End Sub
    
End Class
