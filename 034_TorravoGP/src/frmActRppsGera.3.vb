' Writes a semicolon-separated text file with one line per active employee contract that has
' matching payroll entries in the selected period. It opens the output file, loads a payroll
' filter recordset, then builds one employee query, optionally over a temporary work table. For
' each employee row it runs lookups for service history, pension fund, salary, address and
' absences, and appends each field to the shared locRegistro before writing that line. Form-level
' state such as snpProcesso, snpWork, snpEndereco, locNome, locVlSalAtivo, locCancela and
' locTpCalculo is shared with BuscaSalAtivo, TiraEnter and the rest of the form, so these calls
' must run in the order shown.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Partial Class frmActRppsGera
    Inherits frmBase

    '-------------------------------------------------------------------------
    Private Function GeraServidores() As Short
        Dim locSql As String

        ' Holds the absence rows of the current contract; it is reopened and closed once per
        ' employee.
        Dim snpHistAfasta As DAORecordset
        ' Reused for two different per-employee queries (service history, then pension fund
        ' start), so it is closed after each read before the next open.
        Dim snpHistTempoServ As DAORecordset

        CType(pnlAviso, VB6Label).Caption = "Aguarde... Gerando Servidores."

        ' Scratch text that holds the result of the professor-cargo lookup further down.
        Dim locAguarde As String
        locAguarde = ""

        ' The result defaults to 0, so every Exit Function below reports failure without any extra
        ' assignment.
        GeraServidores = 0

        ' This name, not the path typed in txtNmArquivo, is what gets recorded in locUltimoGerado
        ' after a run that wrote at least one line.
        locTxtNomeArq = "ActSer.txt"

        ' AbreArquivo returns -1 when the file cannot be opened, and the method then ends with
        ' result 0.
        locNroArquivo = AbreArquivo(txtNmArquivo.Text)
        If locNroArquivo = -1 Then Exit Function

        ' LocTotalReg counts rows read, for the progress text, and locRegProcesso counts lines
        ' actually written; both restart at zero on every run.
        LocTotalReg = 0

        locRegProcesso = 0
        locUltimoGerado = ""   '14/06/2004

        CType(pnlAviso, VB6Label).Caption = "Aguarde... Selecionando "

        'Preparando SELECT para Ver qual Verba Atende ao Fim a que se destina
        ' 1=>Ativos, 2=>Afastados/Lincenciados, 3=>Recebem Pensao ou Auxilio,
        ' 4=>Pensionistas, 5=>Aposentadorias/Reserva/Reforma e 6=>Faltas
        ' 7=>Gratificação Natalina
        ' 8=>Férias

        glbSQL = "SELECT distinct cdmatricula, sqcontrato, Fichafinanceira.cdVerba, VlMensal, VlIntegral, inRetificacao, "
        ' The query joins FichaFinanceira, Verba and ActRppsVerbas on cdVerba, keeping only verbas
        ' that are mapped in ActRppsVerbas with cdTipo 5, with a positive sqHabilitacao and
        ' calculation types 6 or 9.
        glbSQL = glbSQL & " dtCompetencia,  tpCalculo, sqHabilitacao, vlComplemento, "
        glbSQL = glbSQL & " Verba.TpCategoria,  ActRppsVerbas.inOperacao, ActRppsVerbas.InValor "
        glbSQL = glbSQL & " FROM FichaFinanceira, verba, ActRppsVerbas"
        glbSQL = glbSQL & " WHERE (Fichafinanceira.cdVerba = Verba.cdVerba) "
        glbSQL = glbSQL & " AND   (Fichafinanceira.cdVerba = ActRppsVerbas.cdVerba) "
        glbSQL = glbSQL & " AND   (Verba.cdVerba = ActRppsVerbas.cdVerba) "
        glbSQL = glbSQL & " AND   ActRppsVerbas.cdTipo in(5) "
        glbSQL = glbSQL & " AND sqHabilitacao > 0 "
        ' Access date literals between # signs are read in month/day/year order, which is why the
        ' SQL uses mm/dd/yyyy while the output file uses DD/MM/YYYY.
        glbSQL = glbSQL & " and FichaFinanceira.dtCompetencia between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# And #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "# "
        glbSQL = glbSQL & " and tpcalculo in(6, 9)"

        ' With any filter option other than "T", only contracts listed in TMPSELECAOMATRICULA for
        ' the current user code and user number are kept.
        If Not (dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T") Then
            glbSQL = glbSQL & " AND  EXISTS ( SELECT CDMATRICULA FROM TMPSELECAOMATRICULA"
            glbSQL = glbSQL & " WHERE TMPSELECAOMATRICULA.CDUSUARIO = " & glbCdUsuario
            glbSQL = glbSQL & " AND TMPSELECAOMATRICULA.NRUSUARIO = " & glbNrUsuario
            glbSQL = glbSQL & " AND TMPSELECAOMATRICULA.CDMATRICULA ="
            glbSQL = glbSQL & " FichaFinanceira.CDMATRICULA AND TMPSELECAOMATRICULA.SQCONTRATO = FichaFinanceira.SQCONTRATO)"
        End If
        ' Platform 2 opens the filter recordset with option 64 against glbDataBaseFilter and
        ' dbtNo. Every other platform uses option 0, the ODBC connection and dbtYes. The result
        ' lands in the shared snpFilterFicha.
        If glbPlataforma = 2 Then
            If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.dbtNo _
                                        , glbPlataforma, snpFilterFicha) _
            Then
                ' On failure the mouse pointer is reset before returning 0.
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Function
            End If
        Else
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbtYes _
                                        , glbPlataforma, snpFilterFicha) _
            Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Function
            End If
        End If

        'Montando a Mascara
        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        ' When locNivelCabecalho is positive, the mask length is the length of the lotação code
        ' built for that header level. For example, a five-character prefix such as "01.02" makes
        ' every cdLotacao below cut to its first 5 characters for both output and ordering.
        LocTamanhoMascara = 0
        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        locTabelaWork = "Funcionario"
        ' A work table replaces Funcionario when the start month, formatted as mm/yyyy text,
        ' compares lower than the reference month, or when the cession or function options are on.
        If (Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy") < Format6(glbDtRef, "mm/yyyy")) Or _
           dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao _
        Then
            ' The table name takes the seconds-since-midnight timer rounded to six digits. For
            ' example, a Timer of 45296.7 gives "Work045297".
            locTabelaWork = "Work" & Format6(Timer6(), "000000")

            ' The work table must exist before the main query runs, because that query is
            ' redirected to it further down.
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        locSql = "Select Distinct Pessoa.cdPessoa,"
        locSql = locSql & " Lotacao.cdOrganograma,  "
        If locNivelCabecalho > 0 Then
            ' The truncated code keeps the alias cdLotacao, so the loop reads the same field name
            ' in both branches.
            locSql = locSql & " left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as cdLotacao, "
        Else
            locSql = locSql & " Lotacao.cdLotacao, "
        End If

        '24/10/2017 - Exigencia da prefeitura
        '                 No caso de precisar colocar a "Lotação Com Nível 1  + Nível 2  completo nos
        '                 quatros primeiros dígitos e na sequência o código completo do cargo
        locSql = locSql & " Lotacao.NrNivel, "

        ' Pessoa.* supplies columns the loop reads that are not listed by name, such as dtObito,
        ' nrCPF and cdPaisNascimento.
        locSql = locSql & " Pessoa.*, "   '24/02/2016
        locSql = locSql & " Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.inSituacaoFuncional, Funcionario.dtAdmissao, Funcionario.dtrescisao, Funcionario.dtCalcRescisao, Funcionario.dtReintegracao, "
        locSql = locSql & " Funcionario.cdVinculoEmpregaticio, Funcionario.cdFuncaoCargo, Funcionario.cdCargo,"
        locSql = locSql & " Funcionario.cdEscalaTrabalho, Funcionario.cdSituacaoContrato, Funcionario.dtInicioCargo, "  '30/03/2005
        locSql = locSql & " Pessoa.nmPessoa as nmFuncionario, Pessoa.NrIdentidade, Pessoa.nmOrgaoIdentidade, Pessoa.sgEstadoIdentidade, " '31/10/2007
        locSql = locSql & "DtExpedicaoIdentidade, "
        locSql = locSql & "Pessoa.NrTituloEleitoral, NrCarteiraProf, NrSerieCarteiraProf, SgEstadoCarteira, " '31/10/2007
        locSql = locSql & "DtExpedicaoCartProf, NrCarteiraReservista, NrZonaEleitoral, NrSecaoEleitoral, " '31/10/2007
        locSql = locSql & "NrPis, nrRegistro, nrLivro, InCertidao, nrFolha, NrCarteiraHabilitacao, DtValidadeHabilitacao, dtEmissaoCartHabilitacao, " '31/10/2007
        locSql = locSql & " dsCategoriaHabilitacao, TipoSanguineo, FatorRh, "
        locSql = locSql & " Pessoa.CdEstadoCivil, Pessoa.TpSexo, Pessoa.cdLogradouro, Pessoa.dtNascimento, Pessoa.CdNacionalidade, "
        locSql = locSql & " Pessoa.cdPais, Pessoa.cdUF, Pessoa.cdMunicipio, Pessoa.nrSegmento, Pessoa.NrEndereco, Pessoa.DsComplLogradouro, Pessoa.nrDDD, Pessoa.NrFone, Pessoa.NrCelular, EMailPessoal, Pessoa.nmMae, Pessoa.nmPai, "   '11/08/2010
        ' Because these two payroll columns are in the select list, DISTINCT yields one row per
        ' contract for each distinct competence and calculation-type pair found in the period.
        locSql = locSql & " FichaFinanceira.tpcalculo, FichaFinanceira.dtcompetencia,  " '13/02/2014
        ' Correlated subquery that resolves the birth municipality name from the birth country,
        ' state abbreviation and city code, returned as nmMunicipioNasc.
        locSql = locSql & " (SELECT nmMunicipio FROM Pais,Municipio,UnidadeFederacao"   '16/11/2007
        locSql = locSql & " Where Pais.cdPais = Pessoa.cdPaisNascimento"
        locSql = locSql & " And Municipio.cdPais = Pessoa.cdPaisNascimento"
        locSql = locSql & " And Municipio.cdMunicipio = Pessoa.CdCidadeNascimento"
        locSql = locSql & " And UnidadeFederacao.cdPais= Pessoa.cdPaisNascimento"
        locSql = locSql & " And UnidadeFederacao.sgUF = Pessoa.SgEstadoNascimento"
        locSql = locSql & " And Municipio.cdUF = UnidadeFederacao.cdUF) As nmMunicipioNasc"  '16/11/2007

        locSql = locSql & " FROM Funcionario, Pessoa , Lotacao, FichaFinanceira, ActRppsVerbas "
        locSql = locSql & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"

        locSql = locSql & " AND Funcionario.CdLocal = Lotacao.cdLocal"
        ' Only lotações of the organogram chosen in the selection are joined.
        locSql = locSql & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        '08/01/2009
        'Situação -- 1=>Ativos
        locSql = locSql & " AND Funcionario.INSITUACAOFUNCIONAL In (1)"

        '14/09/2010 - Inclusão de Data de Competencia
        locSql = locSql & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & _
                Format6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("m", 1, glbDtRef)) - 1, "mm/dd/yyyy") & _
                "#) "
        ' The rescission limit is one month after glbDtRef minus one day. With glbDtRef on 1
        ' March, DateAdd gives 1 April and subtracting 1 gives 31 March, so contracts rescinded
        ' after that day still qualify.
        locSql = locSql & " AND (FichaFinanceira.cdmatricula = Funcionario.cdmatricula"
        ' This EXISTS-like join condition is what makes an employee appear only when it has
        ' payroll entries in the period for a verba listed in ActRppsVerbas.
        locSql = locSql & "      and FichaFinanceira.sqContrato = Funcionario.sqContrato and FichaFinanceira.sqHabilitacao > 0"
        locSql = locSql & "      and FichaFinanceira.dtCompetencia between #" & _
                Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# And #" & _
                Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "# "
        locSql = locSql & "      and   FichaFinanceira.cdVerba = ActRppsVerbas.cdVerba"
        ' locTpCalculo is inserted as raw text into the IN list, so it must already hold a
        ' comma-separated list of numbers.
        locSql = locSql & "      and   FichaFinanceira.tpcalculo in(" & locTpCalculo & "))"

        '06/06/2008 - Quando o Tipo de Seleção for por Tabelas Selecionadas
        locSql = locSql & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        ' Rows come grouped by lotação (truncated when a header level is set), then by name when
        ' inOrdemClass is "A", otherwise by registration and contract.
        locSql = locSql & " ORDER BY "
        If locNivelCabecalho > 0 Then
            locSql = locSql & " left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
        Else
            locSql = locSql & " Lotacao.cdLotacao, "
        End If
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            locSql = locSql & " Pessoa.nmPessoa, Funcionario.cdmatricula, Funcionario.SqContrato"
        Else
            locSql = locSql & " Funcionario.cdmatricula, Funcionario.SqContrato, Pessoa.nmPessoa "
        End If

        If locTabelaWork <> "Funcionario" Then
            ' When a work table was created, the finished SQL is passed through
            ' subTabWorkFuncionarioSubstituicao together with that table name.
            locSql = subTabWorkFuncionarioSubstituicao(locTabelaWork, locSql)
        End If

        ' Unlike the filter recordset, this query always uses option 0, the ODBC connection and
        ' dbtYes, whatever the platform.
        If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbtYes _
                                    , glbPlataforma, snpProcesso) _
        Then
            Exit Function
        End If

        ' Each pass builds one output line in locRegistro from the current employee row plus
        ' several extra queries, then writes it and moves on.
        Do While Not snpProcesso.EOF
            '11/11/2010
            If locCancela Then
                GoTo SaindoProcessoGeraServidores
            End If

            DoEvents6()
            LocTotalReg = LocTotalReg + 1
            ' The progress text shows rows read so far against the RecordCount of snpProcesso.
            CType(pnlAviso, VB6Label).Caption = "Aguarde...Gerando Servidores Ativos " & LocTotalReg & " de " & snpProcesso.RecordCount

            ' The first field is the first 7 characters of the registration padded to 7 digits
            ' with the contract sequence appended directly. For example, registration 1234 with
            ' contract 1 gives "00012341;".
            locRegistro = Format6(Mid(snpProcesso("cdMatricula").Value, 1, 7), "0000000") & snpProcesso("sqContrato").Value & ";"

            ' The name is cut to 60 characters before trimming, so the field never exceeds 60
            ' characters.
            locNome = Trim(Strings.Left(snpProcesso("nmFuncionario").Value, 60))
            locRegistro = locRegistro & Mid(locNome, 1, 60) & ";"

            ' a PREFEITURA nao aceita a DATA DE NASCIMENTO em Formato Americano
            locRegistro = locRegistro & Format6(snpProcesso("DtNascimento").Value, "DD/MM/YYYY") & ";"
            ' An empty death date still writes its separator so that later fields keep their
            ' positions.
            If Not IsNull(snpProcesso("dtObito").Value) Then
                locRegistro = locRegistro & Format6(snpProcesso("dtObito").Value, "DD/MM/YYYY") & ";"
            Else
                locRegistro = locRegistro & ";"
            End If

            ' a PREFEITURA nao aceita a DATA DO INICIO(Admissao) em Formato Americano
            locRegistro = locRegistro & Format6(snpProcesso("dtAdmissao").Value, "DD/MM/YYYY") & ";" 'DO INICIO

            ' a Data de Inicio
            glbSQL = _
                "SELECT * FROM HistoricoTempoServico"

            ' The start date is the earliest dtDe in HistoricoTempoServico for the contract, hence
            ' the ascending order and a read of only the first row.
            glbSQL = glbSQL & _
                " Where " & _
                " cdMatricula = " & snpProcesso("cdMatricula").Value

            glbSQL = glbSQL & _
                " AND sqContrato = " & snpProcesso("sqContrato").Value

            glbSQL = glbSQL & _
                " ORDER BY dtDe ASC"

            If Not supCreateRecordset(glbSQL, 0, _
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbtYes, _
                glbPlataforma, snpHistTempoServ) Then

                Exit Function
            End If

            ' With no service history row, the admission date is written again as the start date.
            If Not snpHistTempoServ.EOF Then
                locRegistro = locRegistro & Format6(snpHistTempoServ("dtDe").Value, "DD/MM/YYYY") & ";"  'DO INICIO
            Else
                locRegistro = locRegistro & Format6(snpProcesso("dtAdmissao").Value, "DD/MM/YYYY") & ";"  'DO INICIO
            End If
            snpHistTempoServ.Close()

            ' Rescission date, or an empty field when it is null.
            If Not IsNull(snpProcesso("dtRescisao").Value) Then
                locRegistro = locRegistro & Format6(snpProcesso("dtRescisao").Value, "DD/MM/YYYY") & ";"
            Else
                locRegistro = locRegistro & ";"
            End If

            '27/07/2018
            glbSQL = "SELECT dtInicio FROM HistoricoFundoPrevidencia"

            ' Only the open pension-fund period (dtFim null) counts; its start date is written, or
            ' an empty field when there is none.
            glbSQL = glbSQL & _
                " Where " & _
                " cdMatricula = " & snpProcesso("cdMatricula").Value

            glbSQL = glbSQL & _
                " AND sqContrato = " & snpProcesso("sqContrato").Value

            glbSQL = glbSQL & _
                " AND dtFim IS NULL"

            If Not supCreateRecordset(glbSQL, 0, _
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbtYes, _
                glbPlataforma, snpHistTempoServ) Then

                Exit Function
            End If

            If Not snpHistTempoServ.EOF Then
                locRegistro = locRegistro & Format6(snpHistTempoServ("dtInicio").Value, "DD/MM/YYYY") & ";"  'DO INICIO
            Else
                locRegistro = locRegistro & ";"
            End If
            snpHistTempoServ.Close()

            ' The cargo description is looked up by cdCargo, followed by the sex code as stored.
            locRegistro = locRegistro & BuscaDescricao("Cargo", snpProcesso("cdCargo").Value, "cdCargo", "dsCargo", "") & ";"
            locRegistro = locRegistro & snpProcesso("tpSexo").Value & ";"
            locAguarde = BuscaDescricao("ActRppsCargoProfessor", snpProcesso("cdCargo").Value, "cdCargo", "cdCargo", "")
            ' The professor flag is the text "True" when cdCargo is found in
            ' ActRppsCargoProfessor, and "False" when the lookup returns an empty string.
            locRegistro = locRegistro & If(locAguarde = "", "False", "True") & ";"

            'Alterando Para o Permitidos que seja Salario Ativo

            locVlSalAtivo = 0
            ' BuscaSalAtivo works through shared state and leaves its result in locVlSalAtivo. The
            ' reset to 0 just above keeps the previous employee's value from being written when
            ' nothing is found.
            Call BuscaSalAtivo()

            ' Salary with exactly two decimals, for example 1234.5 becomes "1234.50".
            locRegistro = locRegistro & Format6(locVlSalAtivo, "0.00") & ";"

            ' 27/07/2018
            glbSQL = "SELECT cdFundoPrevidencia FROM HistoricoFundoPrevidencia"

            ' Fund code of the open pension-fund period, or "0" when the contract has none.
            glbSQL = glbSQL & _
                " Where " & _
                " cdMatricula = " & snpProcesso("cdMatricula").Value

            glbSQL = glbSQL & _
                " AND sqContrato = " & snpProcesso("sqContrato").Value

            glbSQL = glbSQL & _
                " AND dtFim IS NULL"

            If Not supCreateRecordset(glbSQL, 0, _
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbtYes, _
                glbPlataforma, snpWork) Then

                Exit Function
            End If

            If Not snpWork.EOF Then
                locRegistro = locRegistro & snpWork("cdFundoPrevidencia").Value & ";"
            Else
                locRegistro = locRegistro & "0;"
            End If

            ' The CPF is padded to 11 digits, so leading zeros lost in the numeric column come
            ' back.
            locRegistro = locRegistro & Format6(snpProcesso("nrCPF").Value, "00000000000") & ";"

            locRegistro = locRegistro & Trim(snpProcesso("nrIdentidade").Value) & ";"  'IDENTIDADE

            ' A zero cdLogradouro means the address is stored as free text in EnderecoPessoa. Any
            ' other value means it is resolved through the street tables by country, state,
            ' municipality, street and segment.
            If snpProcesso("cdLogradouro").Value = 0 Then
                locSql = "Select Pais.*, EnderecoPessoa.cdBairro, EnderecoPessoa.CdCep as CdCep, EnderecoPessoa.dsEndereco as nmLogradouro, EnderecoPessoa.dsEndereco,"
                locSql = locSql & " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF,"
                locSql = locSql & " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio,"
                ' The constant columns give the free-text query the same column names the
                ' structured query returns, such as cdLogradouro, nrSegmento and NaTipoLogradouro,
                ' so the code below can read either result.
                locSql = locSql & " '0' as cdLogradouro, '0' as nrSegmento, ' ' as dsSegmento, '0' as cdTipoLogradouro, ' ' as NaTipoLogradouro"

                locSql = locSql & " FROM Pessoa, EnderecoPessoa, Pais, UnidadeFederacao, Municipio "
                locSql = locSql & " WHERE Pessoa.cdPessoa = " & snpProcesso("cdPessoa").Value

                locSql = locSql & " and Pessoa.cdPessoa = EnderecoPessoa.cdPessoa"
                locSql = locSql & " and Pessoa.cdPais = Pais.cdPais"

                locSql = locSql & " and (UnidadeFederacao.cdUF = Pessoa.cdUF"
                locSql = locSql & " and  UnidadeFederacao.cdPais = Pessoa.cdPais)"

                locSql = locSql & " and (Municipio.cdMunicipio = Pessoa.cdMunicipio"
                locSql = locSql & " and  Municipio.cdUF = Pessoa.cdUF"
                locSql = locSql & " and  Municipio.cdPais = Pessoa.cdPais)"
            Else
                locSql = "Select Pais.*, TipoLogradouro.*,"
                locSql = locSql & " UnidadeFederacao.cduf, UnidadeFederacao.nmUF, UnidadeFederacao.sgUF,"
                locSql = locSql & " Municipio.cdMunicipio, Municipio.nmMunicipio, Municipio.sgMunicipio,"
                locSql = locSql & " Logradouro.cdLogradouro, Logradouro.nmLogradouro as nmLogradouro, Logradouro.naLogradouro,"
                locSql = locSql & " PosicaoLogradouro.nrSegmento, PosicaoLogradouro.dsSegmento, PosicaoLogradouro.cdCEP,"
                locSql = locSql & " Bairro.cdBairro, Bairro.nmBairro "

                locSql = locSql & " from Pais, UnidadeFederacao, Municipio, Logradouro, PosicaoLogradouro, TipoLogradouro, Bairro"
                ' The codes from the employee row are concatenated straight into the SQL as
                ' numbers.
                locSql = locSql & " Where PosicaoLogradouro.cdPais = " & snpProcesso("cdPais").Value
                locSql = locSql & " and   PosicaoLogradouro.cdUF = " & snpProcesso("cdUF").Value
                locSql = locSql & " and   PosicaoLogradouro.cdMunicipio = " & snpProcesso("cdMunicipio").Value
                locSql = locSql & " and   PosicaoLogradouro.cdLogradouro = " & snpProcesso("cdLogradouro").Value
                locSql = locSql & " and   PosicaoLogradouro.nrSegmento = " & snpProcesso("nrSegmento").Value

                locSql = locSql & " and   Pais.cdPais = PosicaoLogradouro.cdPais"

                locSql = locSql & " and  (UnidadeFederacao.cdUF = PosicaoLogradouro.cdUF"
                locSql = locSql & " and   UnidadeFederacao.cdPais = PosicaoLogradouro.cdPais)"

                locSql = locSql & " and  (Municipio.cdMunicipio = PosicaoLogradouro.cdMunicipio"
                locSql = locSql & " and   Municipio.cdUF = PosicaoLogradouro.cdUF"
                locSql = locSql & " and   Municipio.cdPais = PosicaoLogradouro.cdPais)"

                locSql = locSql & " and  (Logradouro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
                locSql = locSql & " and   Logradouro.cdUF = PosicaoLogradouro.cdUF"
                locSql = locSql & " and   Logradouro.cdPais = PosicaoLogradouro.cdPais"
                locSql = locSql & " and   Logradouro.cdLogradouro = " & snpProcesso("cdLogradouro").Value & ")"

                locSql = locSql & " and   TipoLogradouro.cdTipoLogradouro = PosicaoLogradouro.cdTipoLogradouro"

                locSql = locSql & " and  (Bairro.cdBairro = PosicaoLogradouro.cdBairro"
                locSql = locSql & " and   Bairro.cdUF = PosicaoLogradouro.cdUF"
                locSql = locSql & " and   Bairro.cdMunicipio = PosicaoLogradouro.cdMunicipio"
                locSql = locSql & " and   Bairro.cdPais = PosicaoLogradouro.cdPais)"
            End If

            If Not supCreateRecordset(locSql, 0, _
                                      glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                      TipoRecordset.dbtYes, _
                                      glbPlataforma, snpEndereco) _
            Then
                Exit Function
            End If

            '26/04/2017
            If Not snpEndereco.EOF Then
                If snpProcesso("cdLogradouro").Value = 0 Then
                    locNome = snpEndereco("nmLogradouro").Value & _
                                                    If(Trim(snpProcesso("dsComplLogradouro").Value) <> "", _
                                                        " - " & snpProcesso("dsComplLogradouro").Value, "") & _
                                                                        If(snpProcesso("nrEndereco").Value > 0, _
                                                                                "," & snpProcesso("nrEndereco").Value, "")
                Else
                    locNome = snpEndereco("NaTipoLogradouro").Value & " " & _
                                            snpEndereco("nmLogradouro").Value & _
                                                    If(Trim(snpProcesso("dsComplLogradouro").Value) <> "", _
                                                        " - " & snpProcesso("dsComplLogradouro").Value, "") & _
                                                                        If(snpProcesso("nrEndereco").Value > 0, _
                                                                                "," & snpProcesso("nrEndereco").Value, "")
                End If
            Else
                ' With no address row, a single space is written instead of an empty field.
                locNome = " "
            End If

            ' Street field cut to 50 characters.
            locRegistro = locRegistro & Mid(locNome, 1, 50) & ";"     'ENDERECO

            If Not snpEndereco.EOF Then
                '26/04/2017
                If snpProcesso("cdLogradouro").Value = 0 Then
                    If Not snpEndereco.EOF Then
                        locNome = ProcuraBairro(snpProcesso("cdPais").Value, snpProcesso("cdUF").Value, snpProcesso("cdMunicipio").Value, snpEndereco("cdBairro").Value)
                    End If
                Else
                    If Not snpEndereco.EOF Then
                        locNome = snpEndereco("NmBairro").Value
                    End If
                End If
            Else
                locNome = " "
            End If

            ' District field cut to 30 characters.
            locRegistro = locRegistro & Mid(locNome, 1, 30) & ";"     'BAIRRO

            ' The complement is written again as its own field, cut to 20 characters, even though
            ' it is already part of the street text.
            If Trim(snpProcesso("dsComplLogradouro").Value) <> "" Then
                locRegistro = locRegistro & Mid(snpProcesso("dsComplLogradouro").Value, 1, 20) & ";"  'COMPL. ENDERECO
            Else
                locRegistro = locRegistro & ";"
            End If

            ' The municipality comes from the employee's residence codes, not from the address
            ' query, so it is filled even when snpEndereco is empty.
            locNome = ProcuraMunicipio(snpProcesso("cdPais").Value, snpProcesso("cdUF").Value, snpProcesso("cdMunicipio").Value)

            locRegistro = locRegistro & Mid(locNome, 1, 40) & ";"     'MUNICIPIO

            ' ProcuraUF leaves its result in glbItemSelect, and supRetiraRetorno supplies the text
            ' written here. A blank result becomes one space and only 2 characters are kept.
            glbItemSelect = ProcuraUF(snpProcesso("cdPais").Value, snpProcesso("cdUF").Value)
            locNome = supRetiraRetorno()
            If Trim(locNome) = "" Then locNome = Space(1)

            locRegistro = locRegistro & Mid(locNome, 1, 2) & ";"      'UF

            If Not snpEndereco.EOF Then
                ' A CEP that evaluates to zero writes an empty field. Otherwise it is masked, for
                ' example 1234567 becomes "01234-567".
                If Val(snpEndereco("cdCep").Value) = 0 Then
                    locRegistro = locRegistro & ";"
                Else
                    locRegistro = locRegistro & Format6(snpEndereco("cdCep").Value, "00000-000") & ";"     'CEP
                End If
            Else
                locRegistro = locRegistro & ";"
            End If

            ' The work card number is padded to 11 digits and its series to 7, and either one is
            ' left empty when it is not positive.
            If Val(snpProcesso("nrCarteiraProf").Value) > 0 Then
                locRegistro = locRegistro & Format6(snpProcesso("nrCarteiraProf").Value, "00000000000") & ";"
            Else
                locRegistro = locRegistro & ";"
            End If

            If Val(snpProcesso("nrseriecarteiraprof").Value) > 0 Then
                locRegistro = locRegistro & Format6(Val(snpProcesso("nrseriecarteiraprof").Value), "0000000") & ";"
            Else
                locRegistro = locRegistro & ";"
            End If

            If Val(snpProcesso("nrFone").Value) > 0 Then
                ' The phone is two DDD digits ("00" when DDD is missing) followed by the numeric
                ' value of the first 8 phone characters, cleaned by LimpaDados in mode 2. Only the
                ' first 10 characters are masked, so DDD 11 with phone 32145678 gives
                ' "(11)3214-5678".
                locNome = LimpaDados(Format6(If(Val(snpProcesso("nrddd").Value) > 0, Format6(Val(snpProcesso("nrddd").Value), "00"), "00"), "") & CStr(Val(Strings.Left(snpProcesso("nrFone").Value, 8))), 2)
                locRegistro = locRegistro & Format6(Val(Trim(Mid(locNome, 1, 10))), "(00)0000-0000") & ";"
            Else
                locRegistro = locRegistro & ";"
            End If

            If Val(snpProcesso("nrCelular").Value) > 0 Then
                ' The mobile number gets no DDD prefix here. It is cleaned and only its first 10
                ' characters are formatted with the same mask as the phone.
                locNome = LimpaDados(Trim(snpProcesso("nrCelular").Value), 2)
                locRegistro = locRegistro & Format6(Val(Trim(Mid(locNome, 1, 10))), "(00)0000-0000") & ";"
            Else
                locRegistro = locRegistro & ";"
            End If

            ' Personal e-mail, cut to 60 characters.
            If Trim(snpProcesso("EMailPessoal").Value) <> "" Then
                locRegistro = locRegistro & Mid(snpProcesso("EMailPessoal").Value, 1, 60) & ";"
            Else
                locRegistro = locRegistro & ";"
            End If

            locRegistro = locRegistro & BuscaDescricao("EstadoCivil", snpProcesso("cdEstadoCivil").Value, "cdEstadoCivil", "dsEstadoCivil", "") & ";"

            ' supDesceNivelMascara derives another lotação code from cdLotacao using GlbMascara.
            ' The name of that code is written first, then the name of the lotação code exactly as
            ' the query returned it, which is already truncated when a header level is set.
            glbRetorno = supDesceNivelMascara(snpProcesso("cdLotacao").Value, GlbMascara)
            locRegistro = locRegistro & Trim(funBuscaNmLotacao(glbRetorno)) & ";"

            locRegistro = locRegistro & Trim(funBuscaNmLotacao(snpProcesso("cdLotacao").Value)) & ";"

            ' Incluir Afastamentos

            glbSQL = "SELECT HistoricoAfastamento.dtInicioAfastamento,"
            glbSQL = glbSQL & " HistoricoAfastamento.cdMotivoAfastamento,"
            glbSQL = glbSQL & " HistoricoAfastamento.dtFimAfastamento,"
            glbSQL = glbSQL & " MotivoAfastamento.dsAfastamento"

            glbSQL = glbSQL & " From HistoricoAfastamento, MotivoAfastamento"

            glbSQL = glbSQL & " Where "
            glbSQL = glbSQL & " HistoricoAfastamento.cdMatricula = " & snpProcesso("cdMatricula").Value
            glbSQL = glbSQL & " AND HistoricoAfastamento.sqContrato = " & snpProcesso("sqContrato").Value
            glbSQL = glbSQL & " AND HistoricoAfastamento.cdMotivoAfastamento = MotivoAfastamento.cdAfastamento"

            '06/01/2009
            '07/01/2009 - Alterar para tratar afastamentos com data de fim nula(totalmente em aberto)
            '             que começem antes da data fim da competencia - 14/05/2013 - Análise de Exoneração
            'Colocando Compentencia no Afastamento
            glbSQL = glbSQL & " And ((HistoricoAfastamento.dtInicioAfastamento"
            glbSQL = glbSQL & " between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# And #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#) "

            glbSQL = glbSQL & " OR  (HistoricoAfastamento.dtFimAfastamento"
            glbSQL = glbSQL & "    between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# And #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#) "
            glbSQL = glbSQL & " or (HistoricoAfastamento.dtFimAfastamento is null and HistoricoAfastamento.dtInicioAfastamento <= #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#) "
            glbSQL = glbSQL & " or (HistoricoAfastamento.dtFimAfastamento >= #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and HistoricoAfastamento.dtInicioAfastamento <= #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)) "

            If Not supCreateRecordset(glbSQL, 0, _
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbtYes, _
                glbPlataforma, snpHistAfasta) Then

                Exit Function
            End If

            ' Each qualifying absence adds three fields (start, description, end), so line length
            ' varies. For example, two absences add six fields, while none adds three empty ones
            ' to keep the minimum layout.
            If Not snpHistAfasta.EOF Then
                Do While Not snpHistAfasta.EOF
                    locRegistro = locRegistro & Format6(snpHistAfasta("dtInicioAfastamento").Value, "DD/MM/YYYY") & ";"
                    locRegistro = locRegistro & snpHistAfasta("dsAfastamento").Value & ";"
                    If Not IsNull(snpHistAfasta("dtFimAfastamento").Value) Then
                        locRegistro = locRegistro & Format6(snpHistAfasta("dtFimAfastamento").Value, "DD/MM/YYYY") & ";"
                    Else
                        locRegistro = locRegistro & ";"
                    End If
                    snpHistAfasta.MoveNext()
                Loop
            Else
                locRegistro = locRegistro & ";"
                locRegistro = locRegistro & ";"
                locRegistro = locRegistro & ";"
            End If
            snpHistAfasta.Close()

            ' TiraEnter runs on shared state right before the line is written.
            TiraEnter()

            ' The line is written only after every field has been appended, and the written-line
            ' counter goes up only then.
            FilePrintLine6(locNroArquivo, locRegistro)
            locRegProcesso = locRegProcesso + 1
            snpProcesso.MoveNext()
        Loop
SaindoProcessoGeraServidores:
        ' The file is closed on normal end and on cancel. Returns from Exit Function inside the
        ' loop do not pass through here.
        FileClose6(locNroArquivo)

        ' The file name is recorded as the last generated one only when at least one line was
        ' written.
        If locRegProcesso > 0 Then
            locUltimoGerado = locTxtNomeArq  '17/06/2004
        End If

        ' The result becomes -1 only when the run was not cancelled, even if zero lines were
        ' written.
        If Not locCancela Then
            GeraServidores = -1
        End If
        '03/09/2007
        DoEvents6()
    End Function

End Class
