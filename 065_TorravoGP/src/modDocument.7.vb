' Builds one SELECT in the shared glbSQL string that returns a single employment-contract row from
' Funcionario, adds readable labels, and opens the result as a recordset. The employee key
' (cdMatricula and Sqcontrato) and the cargo code come from the current record of
' snpFuncionarioHabilita and are pasted into the SQL text, so that record must be positioned
' before Query_2 runs. CASE expressions turn flag columns into text, and scalar TOP 1 subqueries
' against lookup tables turn code columns into descriptions. The recordset is written into
' glbMatrizSnapShot at index UBoundGlbMatrizSnapShot, so that index must already point at the slot
' to be filled.
Imports System.Math
Imports GP.Objetos
Imports SULibrary
Imports VBLibrary
Imports GP.DAO
Imports GARMETIX.GP.Utils
Imports GARMETIX.eSocial.Model.Tabelas
Imports GARMETIX.eSocial.Model.Classes
Imports GP.Extensoes
Imports GARMETIX.eSocial.Model.Semantics

Partial Public Module modDOCUMENT

    ''' <summary>
    ''' Takes no arguments and returns nothing. All input comes from snpFuncionarioHabilita, and all
    ''' output goes to glbSQL and glbMatrizSnapShot. glbSQL is reassigned by its first statement, so
    ''' any text left in it from earlier is discarded.
    ''' </summary>
    Private Sub Query_2()

        glbSQL = "SELECT "
        ' CdCargo is not read from Funcionario. The value of the snapshot's cargo field is
        ' inserted unquoted as a literal, so the statement parses only if that value is numeric.
        ' dsCargo further down looks up its description from the same value.
        glbSQL &= snpFuncionarioHabilita.Fields("cargo").Value & " as CdCargo"
        ' These columns are returned unchanged under their own names, so each one can be read by
        ' that name on the resulting recordset.
        glbSQL &= " ,Funcionario.CdAdmissao"
        glbSQL &= " ,Funcionario.cdAgenteNocivo"
        glbSQL &= " ,Funcionario.cdCI"
        glbSQL &= " ,Funcionario.CdDesligamento"
        glbSQL &= " ,Funcionario.cdEmpresaDestino"
        glbSQL &= " ,Funcionario.cdEmpresaOrigem"
        glbSQL &= " ,Funcionario.cdEntidade"
        glbSQL &= " ,Funcionario.CdEscalaRepouso"
        glbSQL &= " ,Funcionario.CdEscalaTrabalho"
        glbSQL &= " ,Funcionario.cdEstruturaSalarial"
        glbSQL &= " ,Funcionario.CdFilial"
        glbSQL &= " ,Funcionario.cdFuncaoCargo"
        glbSQL &= " ,Funcionario.cdGrupoFaixaSalarial"
        glbSQL &= " ,Funcionario.cdGrupoFuncional"
        glbSQL &= " ,Funcionario.cdHorario"
        glbSQL &= " ,Funcionario.CdLocal"
        glbSQL &= " ,Funcionario.cdLocalCCheque"
        glbSQL &= " ,Funcionario.cdMatricula"
        glbSQL &= " ,Funcionario.cdMatriculaDestino"
        glbSQL &= " ,Funcionario.cdMatriculaOrigem"
        glbSQL &= " ,Funcionario.cdMatriculaSub"
        glbSQL &= " ,Funcionario.cdMatriculaSupl"
        glbSQL &= " ,Funcionario.cdMatriculaTitular"
        glbSQL &= " ,Funcionario.cdMotivoContratoTemporario"
        glbSQL &= " ,Funcionario.cdNaturezaAtividade"
        glbSQL &= " ,Funcionario.CdPessoa"
        glbSQL &= " ,Funcionario.CdSindicato"
        glbSQL &= " ,Funcionario.cdSituacaoContrato"
        glbSQL &= " ,Funcionario.cdTabelaIR"
        glbSQL &= " ,Funcionario.cdTipoAposentadoria"
        glbSQL &= " ,Funcionario.cdTipoCargoEmprego"
        glbSQL &= " ,Funcionario.cdTipoContaCorrente"
        glbSQL &= " ,Funcionario.cdTipoContaCorrenteBanco2"
        glbSQL &= " ,Funcionario.cdTipoContaDOCOP"
        glbSQL &= " ,Funcionario.cdTipoContaSalario"
        glbSQL &= " ,Funcionario.CdTipoFerias"
        glbSQL &= " ,Funcionario.cdTipoReintegracao"
        glbSQL &= " ,Funcionario.cdTurno"
        glbSQL &= " ,Funcionario.cdVerbaSalario"
        glbSQL &= " ,Funcionario.CdVinculoEmpregaticio"
        glbSQL &= " ,Funcionario.dgContaCorrente"
        glbSQL &= " ,Funcionario.dgContaCorrenteBanco2"
        glbSQL &= " ,Funcionario.DsCargoCipa"
        glbSQL &= " ,Funcionario.dsConselhoRegional"
        glbSQL &= " ,Funcionario.DsDescansoRemunerado"
        glbSQL &= " ,Funcionario.dsSalarioVariavel"
        glbSQL &= " ,Funcionario.DtAdmissao"
        glbSQL &= " ,Funcionario.dtAltFer13s"
        glbSQL &= " ,Funcionario.dtAltFxaTpo"
        glbSQL &= " ,Funcionario.DtAposentadoria"
        glbSQL &= " ,Funcionario.dtAvisoPrevio"
        glbSQL &= " ,Funcionario.DtBaseAqFerias"
        glbSQL &= " ,Funcionario.dtCalcRescisao"
        glbSQL &= " ,Funcionario.DtConcurso"
        glbSQL &= " ,Funcionario.dtCopiaContrato"
        glbSQL &= " ,Funcionario.dtFimCipa"
        glbSQL &= " ,Funcionario.dtFimContrato"
        glbSQL &= " ,Funcionario.dtFimMovtoSupl"
        glbSQL &= " ,Funcionario.DtInclusao"
        glbSQL &= " ,Funcionario.dtInicioCargo"
        glbSQL &= " ,Funcionario.dtInicioCipa"
        glbSQL &= " ,Funcionario.dtInicioFaixa"
        glbSQL &= " ,Funcionario.dtInicioNivel"
        glbSQL &= " ,Funcionario.dtInicioPeriodo13S"
        glbSQL &= " ,Funcionario.dtNomeacao"
        glbSQL &= " ,Funcionario.DtOpcaoFgts"
        glbSQL &= " ,Funcionario.DtPosseCargo"
        glbSQL &= " ,Funcionario.DtProximoExame"
        glbSQL &= " ,Funcionario.DtReintegracao"
        glbSQL &= " ,Funcionario.dtRescisao"
        glbSQL &= " ,Funcionario.dtTransfDestino"
        glbSQL &= " ,Funcionario.dtTransfOrigem"
        glbSQL &= " ,Funcionario.DtUltimoExame"
        glbSQL &= " ,Funcionario.DtUltPerFerGoz"
        glbSQL &= " ,Funcionario.ID_CARGO_ORIGEM"
        glbSQL &= " ,Funcionario.ID_FILIAL_ENTIDADEEDUCATIVA"
        glbSQL &= " ,Funcionario.In13Sal"
        glbSQL &= " ,Funcionario.in14Sal"
        glbSQL &= " ,Funcionario.InAposentado"
        glbSQL &= " ,Funcionario.InCartaoPonto"
        glbSQL &= " ,Funcionario.inClauAssec"
        glbSQL &= " ,Funcionario.inConcedeAdtoSalario"
        glbSQL &= " ,Funcionario.InConcurso"
        glbSQL &= " ,Funcionario.InContribuicaoSindical"
        glbSQL &= " ,Funcionario.inContribuiFundoPrev"
        glbSQL &= " ,Funcionario.inContribuiINSS"
        glbSQL &= " ,Funcionario.indAdmissao"
        glbSQL &= " ,Funcionario.indProvimento"
        glbSQL &= " ,Funcionario.InFerias"
        glbSQL &= " ,Funcionario.infoCota"
        glbSQL &= " ,Funcionario.inFolhaPonto"
        glbSQL &= " ,Funcionario.InFormaPagamento"
        glbSQL &= " ,Funcionario.inGeraNrFichaRegistro"
        glbSQL &= " ,Funcionario.inIR"
        glbSQL &= " ,Funcionario.InOpcaoFgts"
        glbSQL &= " ,Funcionario.inPagaDiaDesligamento"
        glbSQL &= " ,Funcionario.InPagamentoLiquido"
        glbSQL &= " ,Funcionario.InParticipaCipa"
        glbSQL &= " ,Funcionario.inPensaoJudicial"
        glbSQL &= " ,Funcionario.inPossuiAcaoFiscal"
        glbSQL &= " ,Funcionario.inPossuiSeguroDesemprego"
        glbSQL &= " ,Funcionario.InRais"
        glbSQL &= " ,Funcionario.inReintegracaoPagaJuizo"
        glbSQL &= " ,Funcionario.inServicoDestino"
        glbSQL &= " ,Funcionario.inServicoOrigem"
        glbSQL &= " ,Funcionario.inSituacaoFuncional"
        glbSQL &= " ,Funcionario.inSuspendeCargo"
        glbSQL &= " ,Funcionario.inSuspendeFaixa"
        glbSQL &= " ,Funcionario.NrAgenciaCheque"
        glbSQL &= " ,Funcionario.NrAgenciaContaCorrente"
        glbSQL &= " ,Funcionario.NrAgenciaContaCorrenteBanco2"
        glbSQL &= " ,Funcionario.NrAgenciaContaFgts"
        glbSQL &= " ,Funcionario.NrBancoCheque"
        glbSQL &= " ,Funcionario.NrBancoContaCorrente"
        glbSQL &= " ,Funcionario.NrBancoContaCorrenteBanco2"
        glbSQL &= " ,Funcionario.NrBancoContaFgts"
        glbSQL &= " ,Funcionario.nrCartaoValeTransp"
        glbSQL &= " ,Funcionario.nrConcurso"
        glbSQL &= " ,Funcionario.NrContaCorrente"
        glbSQL &= " ,Funcionario.NrContaCorrenteBanco2"
        glbSQL &= " ,Funcionario.NrContaFgts"
        glbSQL &= " ,Funcionario.NrFichaRegistro"
        glbSQL &= " ,Funcionario.nrGrupoPagamento"
        glbSQL &= " ,Funcionario.nrInscricaoConcurso"
        glbSQL &= " ,Funcionario.nrLeiAnistia"
        glbSQL &= " ,Funcionario.nrNivelCargo"
        glbSQL &= " ,Funcionario.NrPeriodo"
        glbSQL &= " ,Funcionario.nrProcessoJudicialAdmissao"
        glbSQL &= " ,Funcionario.nrProcessoJudicialReintegracao"
        glbSQL &= " ,Funcionario.nrProcJudAdmissao"
        glbSQL &= " ,Funcionario.nrSequenciaFaixa"
        glbSQL &= " ,Funcionario.nrSequenciaFaixaLimite"
        glbSQL &= " ,Funcionario.OBS_APOSENTADORIA"
        glbSQL &= " ,Funcionario.PcAdiantSalario"
        glbSQL &= " ,Funcionario.PcInsalubridade"
        glbSQL &= " ,Funcionario.PcPericulosidade"
        glbSQL &= " ,Funcionario.PcSAt"
        glbSQL &= " ,Funcionario.SqCartaoPonto"
        glbSQL &= " ,Funcionario.SqContrato"
        glbSQL &= " ,Funcionario.sqContratoDestino"
        glbSQL &= " ,Funcionario.sqContratoOrigem"
        glbSQL &= " ,Funcionario.sqContratoSub"
        glbSQL &= " ,Funcionario.sqContratoSupl"
        glbSQL &= " ,Funcionario.sqContratoTitular"
        glbSQL &= " ,Funcionario.sqVaga"
        glbSQL &= " ,Funcionario.tpContrato"
        glbSQL &= " ,Funcionario.TpFolha"
        glbSQL &= " ,Funcionario.TpPagamento"
        ' This last plain column has no trailing comma, so each expression that follows has to
        ' supply its own separator.
        glbSQL &= " ,Funcionario.TpReabilitacao"

        ' Maps the numeric situation code to a label: 1 gives 'Ativo', 2 gives 'Inativo' and 3
        ' gives 'Pensionista'. Any other value, including NULL, falls to ELSE and gives an empty
        ' string rather than NULL.
        glbSQL &= ", (case " & "FUNCIONARIO" & ".inSituacaoFuncional WHEN 1 THEN 'Ativo' " & _
            "WHEN 2 THEN 'Inativo' " & _
            "WHEN 3 THEN 'Pensionista' " & _
            "ELSE '' END) as DsSitFuncional "

        ' Joins Escala to the Funcionario rows that have the same cdMatricula and Sqcontrato as
        ' the outer WHERE, which yields the description of this contract's work scale. TOP 1 keeps
        ' the result scalar, and the result is NULL when no scale matches. The piece ends with a
        ' comma, so the next one starts without one.
        glbSQL &= ",  (SELECT TOP 1 " & "Escala" & ".dsEscala FROM " & "Escala" & ", " & "Funcionario" & " f WHERE " & "ESCALA.CdEscala = f.CdEscalaTrabalho AND f.cdMatricula = " & _
            snpFuncionarioHabilita("cdMatricula").Value & " and f.sqcontrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ") as DsEscalaTrab,  "
        ' Follows the same pattern for the retirement-type description. This piece ends without a
        ' comma, which is why the next one opens with ', ('.
        glbSQL &= " (SELECT TOP 1 Tp.dsTipoAposentadoria FROM TIPOAPOSENTADORIA Tp, " & "FUNCIONARIO" & " f WHERE " & "f.cdTipoAposentadoria = Tp.cdTipoAposentadoria" & " AND " & "f.cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value & " and sqcontrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ") as DsTpAposentadoria "
        ' Resolves the location through cdLocalCCheque rather than CdLocal, so it can differ from
        ' the CdLocal column returned above. The trailing comma separates it from the CdMatDig
        ' expression that follows.
        glbSQL &= ", (SELECT TOP 1 " & "l.dsLocal FROM " & "Local" & " l, " & "Funcionario" & " f WHERE " & "l.cdLocal = f.cdLocalCCheque AND cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value & " and f.sqcontrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ") as DsLocContraCheque, "
        ' Takes the last character of the registration number as an integer. For cdMatricula 12345
        ' the text is '12345' and len is 5, so substring from position 5 gives '5', which converts
        ' to 5.
        glbSQL &= " (select TOP 1 convert(int, substring( convert(varchar,cdMatricula ), len(cdMatricula ), len(cdMatricula ) )) from " & "FUNCIONARIO" & " WHERE cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value & " and sqcontrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ") as CdMatDig "

        ' Maps 'S' to 'Descontou', 'N' to 'Não Descontou' and 'X' to 'Não Contribui'. Any other
        ' code or NULL gives an empty string.
        glbSQL &= ", (case " & "FUNCIONARIO" & ".InContribuicaoSindical WHEN 'S' THEN 'Descontou' " & _
            "WHEN 'N' THEN 'Não Descontou' " & _
            "WHEN 'X' THEN 'Não Contribui' " & _
            "ELSE '' END) as  DsContSind"
        ' Labels the net-payment mode: 'B' gives bank credit, 'C' gives cheque and 'D' gives cash.
        ' Unlisted codes give an empty string.
        glbSQL &= ", (case " & "FUNCIONARIO" & ".inPagamentoLiquido WHEN 'B' THEN 'Crédito Bancário' " & _
            "WHEN 'C' THEN 'Cheque Pagamento' " & _
            "WHEN 'D' THEN 'Dinheiro' " & _
            "ELSE '' END) as  dsModPgto"
        ' Labels the pay basis: 'M', 'D', 'H' and 'T' each get a text, and anything else gives an
        ' empty string.
        glbSQL &= ", (case " & "FUNCIONARIO" & ".tpPagamento WHEN 'M' THEN 'Mensalista' " & _
            "WHEN 'D' THEN 'Diarista' " & _
            "WHEN 'H' THEN 'Horista' " & _
            "WHEN 'T' THEN 'Tarefa' " & _
            "ELSE '' END) as dsTpPagamento"


        ' Resolves the harmful-agent description with the same key filter as the other lookups. It
        ' yields NULL when cdAgenteNocivo has no match in AgenteNocivo.
        glbSQL &= ", (SELECT TOP 1 an.dsAgenteNocivo from AgenteNocivo an, " & "Funcionario" & " f WHERE " & "f.cdAgenteNocivo = an.cdAgenteNocivo AND f.cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value & " and f.sqcontrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ") as DsAgenteNocivo"

        ' Returns the registration number without its last character. For 12345, substring from 1
        ' with length 5-1=4 gives '1234', which converts to 1234. Together with CdMatDig, this
        ' splits cdMatricula into its body and its final digit.
        glbSQL &= ", (SELECT TOP 1 convert(int, substring(convert(varchar,cdMatricula ),1, len(cdMatricula )-1 )) FROM " & "Funcionario" & " WHERE " & "Funcionario.cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value & " and sqcontrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ") as CdMatNum"

        glbSQL &= ", (SELECT TOP 1 " & "ag.NmAgencia FROM  Funcionario fun , Agencia ag, BANCO b WHERE (" & _
            "fun.nrAgenciaContaFGTS = ag.nrAgencia AND ag.nrBanco = fun.NrBancoContaFgts) AND b.NrBanco = ag.NrBanco) as nmAgenciaFGTS"

        glbSQL &= ", (SELECT TOP 1 " & "sc.dsSituacaoContrato" & " from " & "SITUACAOCONTRATO" & " sc, " & "Funcionario" & " f WHERE " & "sc.cdSituacaoContrato = FUNCIONARIO.cdSituacaoContrato AND f.cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value & " and f.sqcontrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ") as dsSituacaoContrato "

        glbSQL &= ", (SELECT TOP 1 " & "InstalacaoFerias" & ".dsTipoFerias" & " from " & "InstalacaoFerias" & ", " & "Funcionario" & " f WHERE " & "InstalacaoFerias" & ".cdtipoferias = Funcionario.cdtipoferias AND f.cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value & " and f.sqcontrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ") as dsTipoFerias "

        glbSQL &= ", (SELECT TOP 1 " & "GRUPOFUNCIONAL" & ".DsGrupoFuncional" & " from " & "GRUPOFUNCIONAL" & ", " & "Funcionario" & " f WHERE " & "GRUPOFUNCIONAL.CdGrupoFuncional = FUNCIONARIO.cdGrupoFuncional AND f.cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value & " and f.sqcontrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ") as DsGrupoFuncional "

        glbSQL &= ", (SELECT TOP 1 " & "TipoContaCorrente" & ".dsTipoContaCorrente" & " from " & "TipoContaCorrente" & ", " & "Funcionario" & " f WHERE " & "Funcionario.cdTipoContaCorrente = TipoContaCorrente.cdTipoContaCorrente AND f.cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value & " and f.sqcontrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ") as dsTipoContaCorrente "
        ' Takes the bank name from the FGTS bank number (NrBancoContaFgts), not from the
        ' current-account or cheque bank.
        glbSQL &= ", (SELECT TOP 1 BANCO.NmBanco " & " from " & "BANCO" & ", " & "Funcionario" & " f WHERE " & "BANCO.NrBanco = FUNCIONARIO.NrBancoContaFgts AND f.cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value & " and f.sqcontrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ") as dsBancoFGTS "
        ' Requires both cdGrupoFaixaSalarial and nrSequenciaFaixa to match, so a band is found
        ' only within the salary group stored on Funcionario.
        glbSQL &= ", (SELECT TOP 1 " & "SALARIOFAIXA" & ".dsFaixaSalarial " & " from " & "SALARIOFAIXA" & ", " & "Funcionario" & " f WHERE " & _
            "SALARIOFAIXA.cdGrupoFaixaSalarial = FUNCIONARIO.cdGrupoFaixaSalarial AND FUNCIONARIO.nrSequenciaFaixa = SALARIOFAIXA.nrSequenciaFaixa AND " & _
            "f.cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value & " and f.sqcontrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ") as dsFaixaSalarial "

        ' Reads the same Escala table as DsEscalaTrab but goes through CdEscalaRepouso, so the two
        ' columns can name different scales.
        glbSQL &= ", (SELECT TOP 1 " & "Escala" & ".dsEscala from " & "Escala" & ", " & "Funcionario" & " f WHERE " & "ESCALA.CdEscala = Funcionario.CdEscalaRepouso AND f.cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value & " and f.sqcontrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ") as DsEscalaRepouso "

        ' Matches the agency on both agency number and bank number, because Agencia rows are
        ' looked up per bank here.
        glbSQL &= ", (SELECT TOP 1 " & "Agencia" & ".NmAgencia from " & "Agencia" & ", " & "Funcionario" & " f WHERE " & "Funcionario.nrAgenciaContaFGTS = Agencia.nrAgencia AND " & _
            "AGENCIA.nrBanco = Funcionario.NrBancoContaFgts AND f.cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value & " and f.sqcontrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ") as NmAgenciaFGTS "

        ' Unlike the lookup above, this one matches the band on nrSequenciaFaixa alone, without
        ' the salary group.
        glbSQL &= ", (SELECT TOP 1 " & "SALARIOFAIXA" & ".dsFaixaSalarial " & "FROM " & "FUNCIONARIO f" & ", " & "SALARIOFAIXA" & " WHERE " & _
            "SALARIOFAIXA.nrSequenciaFaixa = f.nrSequenciaFaixa AND f.cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value & " and f.sqcontrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ") as dsFaixaSalarial "

        ' Uses the snapshot's cargo value again rather than a Funcionario column. It yields NULL
        ' when no Cargo row has that code.
        glbSQL &= ", (SELECT TOP 1 dsCargo FROM Cargo WHERE Cargo.cdCargo = " & snpFuncionarioHabilita.Fields("cargo").Value & ") as dsCargo "

        ' Pairs nrAgenciaCheque with nrBancoCheque, and the BANCO join also requires the agency's
        ' bank to exist. COALESCE turns a matched agency with a NULL check digit into '0', but
        ' when no agency row matches at all, the whole subquery is still NULL.
        glbSQL &= ", (SELECT TOP 1 " & "COALESCE(ag.dgAgencia, '0') " & " FROM " & " Funcionario fun " & ", " & "Agencia ag" & ", " & "BANCO b" & " WHERE " & _
           "(fun.nrAgenciaCheque = ag.nrAgencia AND ag.nrBanco = fun.nrBancoCheque AND fun.cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value & " and fun.sqcontrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ") AND b." & "NrBanco" & " = ag." & "NrBanco" & ") as dgAgenciaBancoCheque"

        ' Same check-digit lookup for the current-account agency and bank; NULL digits also become
        ' '0'.
        glbSQL &= ", (SELECT TOP 1 " & "COALESCE(ag.dgAgencia, '0') " & " FROM " & " Funcionario fun " & ", " & "Agencia ag" & ", " & "BANCO b" & " WHERE " & _
            "(fun.nrAgenciaContaCorrente = ag.nrAgencia AND ag.nrBanco = fun.nrBancoContaCorrente AND fun.cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value & " and fun.sqcontrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ") AND b." & "NrBanco" & " = ag." & "NrBanco" & ") as dgAgenciaContaCorrente"

        ' Same check-digit lookup for the FGTS agency and bank.
        glbSQL &= ", (SELECT TOP 1 " & "COALESCE(ag.dgAgencia, '0') " & " FROM " & " Funcionario fun " & ", " & "Agencia ag" & ", " & "BANCO b" & " WHERE " & _
            "(fun.nrAgenciaContaFgts = ag.nrAgencia AND ag.nrBanco = fun.nrBancoContaFgts AND fun.cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value & " and fun.sqcontrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ") AND b." & "NrBanco" & " = ag." & "NrBanco" & ") as dgAgenciaContaFgts"

        ' The outer table is left unaliased, so the CASE expressions and subqueries that name
        ' FUNCIONARIO or Funcionario directly refer to this row.
        glbSQL &= " FROM Funcionario "

        ' Restricts the result to one contract. Both key parts are inserted unquoted from the
        ' snapshot, and the parentheses keep the pair together as a single condition.
        glbSQL &= " WHERE (cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value
        glbSQL &= " AND sqContrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ")"

        Dim c As DAORecordset
        ' Passes the finished glbSQL with the company database, its ODBC handle, a dynaset type
        ' and the platform, and hands over c. Only a non-zero return leads to the assignment
        ' below.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, c) <> 0 Then
            ' Overwrites whatever was in the slot at UBoundGlbMatrizSnapShot. When the call
            ' returns zero, that slot is left unchanged.
            glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = c
        End If

    End Sub

End Module
