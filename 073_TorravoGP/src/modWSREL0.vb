' Seeds and revises the import metadata in the company database. It covers the list of destination
' tables (ImportacaoDestino), the field definitions of each table (ImportacaoDestinoCampo) and the
' reference rules used on import (WsRelIntegridadeImporta). AtualizaWSRel0 drives the whole
' sequence: it adds the nrTamanhoCampo and dsArgumento columns when they are absent, rebuilds the
' rules table from WSRELINTEGRIDADE, registers destination tables and clears chosen field rows. It
' then calls the per-table seeding routines, AtualizaTamanhoCampos, IncluiCampos and a last round
' of argument updates. Each statement is built in the shared glbSQL string and run at once through
' supExecutaSQL on glbDatabaseEmpresaODBC, so steps run strictly in order and a later step
' overrides an earlier value for the same cdTabela and cdCampo pair. Some routines first delete
' the rows of the table they seed; others only insert.
Imports VBLibrary.Plataforma
Imports SULibrary.modSUConst
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Imports GP.Comum.modComum
Imports GP.Comum.Comum
Imports GP.Comum.clsGPGeral
Imports GP.Comum.Importacao

''' <summary>
''' Procedures in a VB Module are shared members that the rest of the program calls by name without
''' an instance. They all use the same global glbSQL buffer and the same connection, so one
''' procedure's statement is always overwritten by the next assignment, wherever it comes from.
''' </summary>
Module modWSREL0

    ''' <summary>
    ''' Module-level public field typed as clsAtualizacaoFuncionario. Because it lives in a Module
    ''' it holds one value for the whole program, not one per caller.
    ''' </summary>
    Public glfImportacaoFuncionario As clsAtualizacaoFuncionario

    ''' <summary>
    ''' Only inserts and never deletes. The rows it must replace (table 2 field 9, table 4 fields
    ''' 14, 16 and 17, table 5 field 9) are cleared by AtualizaWSRel0 just before it calls this
    ''' routine. Widths are mostly left out here and filled in later by AtualizaTamanhoCampos; only
    ''' fields 39 and 40 of table 2 carry nrTamanhoCampo in their inserts.
    ''' </summary>
    Sub AtualizaTabelaImpor01()

        '********************************************************************
        '** EVENTOS FUNCIONAIS
        '*******************************************************************

        'ImportacaoDestinoCampo/Evento Funcional (cdTabela=3)
        'Codigo Evento(cdCampo = 3)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Each row holds cdTabela, cdCampo, the label shown to the user, the tpCampo code and the
        ' column name in the target table. cdTabela 3 is the code AtualizaWSRel0 registers in
        ' ImportacaoDestino as 'EventoFuncional'.
        glbSQL = glbSQL & " values (3.00,3.00,'Evento',3.00,'cdEvento')"
        ' glbSQL keeps the statement only until the next assignment, so every two-line build must
        ' be run here before the next block starts overwriting the buffer.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Evento Funcional (cdTabela=3)
        'Codigo Ocorrencia (cdCampo = 4)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' The pair cdTabela and cdCampo is what identifies a field: later updates match on it.
        ' That is why the insert order here (3, 4, 5, 6, 7, then 2, 8, 1) makes no difference.
        glbSQL = glbSQL & " values (3.00,4.00,'Ocorrência',3.00,'cdOcorrencia')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Evento Funcional (cdTabela=3)
        'nivel (cdCampo = 5)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' AtualizaTamanhoCampos later gives fields 3, 4 and 5 of table 3 a width of 4 each.
        glbSQL = glbSQL & " values (3.00,5.00,'Nível',3.00,'cdNivel')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Evento Funcional (cdTabela=3)
        'Matricula (cdCampo = 6)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' The matrícula uses tpCampo 4 while the neighbouring code fields use 3. Its width of 7 is
        ' set afterwards by AtualizaTamanhoCampos.
        glbSQL = glbSQL & " values (3.00,6.00,'Matrícula',4.00,'cdMatricula')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Evento Funcional (cdTabela=3)
        'Sequencia Contrato (cdCampo = 7)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' sqContrato gets width 2 later. With cdMatricula it forms the pair that the
        ' EventoFuncional rule in AtualizaTabelaWSRel01 links to
        ' Funcionario(cdMatricula;SqContrato).
        glbSQL = glbSQL & " values (3.00,7.00,'Contrato',3.00,'sqContrato')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Evento Funcional (cdTabela=3)
        'dtEventoOcorrencia (cdCampo = 2)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Date field, widened to 10 by AtualizaTamanhoCampos once all the seeding has run.
        glbSQL = glbSQL & " values (3.00,2.00,'Data Evento',8.00,'dtEventoOcorrencia')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Evento Funcional (cdTabela=3)
        'dsObservacao (cdCampo = 8)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Free-text observation; AtualizaTamanhoCampos sets its width to 50.
        glbSQL = glbSQL & " values (3.00,8.00,'Observação',12.00,'dsObservacao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Evento Funcional (cdTabela=3)
        'Pessoa (cdCampo = 1)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Person code for table 3. It later gets width 15, and the last updates in AtualizaWSRel0
        ' store '=>0' as its dsArgumento.
        glbSQL = glbSQL & " values (3.00,1.00,'Pessoa',7.00,'cdPessoa')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '********************************************************************
        '** FUNCIONARIOS
        '*******************************************************************

        'ImportacaoDestinoCampo/Funcionario (cdTabela=4)
        'Usa Folha Ponto (cdCampo = 5)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Flag field that AtualizaTamanhoCampos narrows to a width of 1.
        glbSQL = glbSQL & " values (4.00,5.00,'Usa Folha Ponto',10.00,'inFolhaPonto')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Funcionario (cdTabela=4)
        'Número Cartão Vale Transporte (cdCampo = 7)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 10 is applied later to table 4 field 7.
        glbSQL = glbSQL & " values (4.00,7.00,'Nro Cartão Vale Transporte',7.00,'nrCartaoValeTransp')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Funcionario (cdTabela=4)
        'Número Conta Corrente(cdCampo = 8)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 12 is applied later to table 4 field 8.
        glbSQL = glbSQL & " values (4.00,8.00,'Nro Conta Corrente',12.00,'NrContaCorrente')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Funcionario (cdTabela=4)
        'Digito Conta Corrente (cdCampo = 9)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Check digit of the account, later given width 2.
        glbSQL = glbSQL & " values (4.00,9.00,'Dígito Conta Corrente',12.00,'dgContaCorrente')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Funcionario (cdTabela=4)
        'Data Concurso (cdCampo = 10)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Date field; table 4 field 10 later gets width 10.
        glbSQL = glbSQL & " values (4.00,10.00,'Data Concurso',8.00,'dtConcurso')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Funcionario (cdTabela=4)
        'Data Fim Contrato (cdCampo = 11)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Date field; table 4 field 11 later gets width 10.
        glbSQL = glbSQL & " values (4.00,11.00,'Data Fim Contrato',8.00,'dtFimContrato')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Funcionario (cdTabela=4)
        'Data Rescisão (cdCampo = 12)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Date field; table 4 field 12 later gets width 10.
        glbSQL = glbSQL & " values (4.00,12.00,'Data Rescisão',8.00,'dtRescisao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Funcionario (cdTabela=4)
        'Código Motivo Rescisão (cdCampo = 15)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' cdCampo 15 is inserted out of numeric order and later gets width 3.
        glbSQL = glbSQL & " values (4.00,15.00,'Motivo Rescisão',4.00,'CdDesligamento')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Funcionario (cdTabela=4)
        'Número Inscrição do Concurso (cdCampo = 16)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' AtualizaWSRel0 deletes table 4 fields 16 and 17 just before calling this routine, so
        ' this insert and the next one supply the only definitions of those numbers. Field 16
        ' later gets width 17.
        glbSQL = glbSQL & " values (4.00,16.00,'Nro Inscrição do Concurso',7.00,'nrConcurso')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Funcionario (cdTabela=4)
        'Número do Conselho Regional (cdCampo = 17)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Second of the two fields cleared beforehand; AtualizaTamanhoCampos gives it width 10.
        glbSQL = glbSQL & " values (4.00,17.00,'Nro do Conselho Regional',10.00,'nrInscricaoConcurso')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Funcionario (cdTabela=4)
        'Usa Cartão Ponto (cdCampo = 18)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Another single-character flag; width 1 is set later.
        glbSQL = glbSQL & " values (4.00,18.00,'Usa Cartão Ponto',10.00,'InCartaoPonto')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Funcionario (cdTabela=4)
        'Número Banco da Conta Corrente (cdCampo = 13)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Bank number, later width 3.
        glbSQL = glbSQL & " values (4.00,13.00,'Banco Conta Corrente',4.00,'NrBancoContaCorrente')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Funcionario (cdTabela=4)
        'Número Agência Conta Corrente (cdCampo = 14)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Field 14 of table 4 is deleted by AtualizaWSRel0 right before this routine runs, so this
        ' row becomes its definition; width 4 comes later.
        glbSQL = glbSQL & " values (4.00,14.00,'Agência Conta Corrente',4.00,'NrAgenciaContaCorrente')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Funcionario (cdTabela=4)
        'Local Contra Cheque (cdCampo = 6)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 4 is set later for table 4 field 6.
        glbSQL = glbSQL & " values (4.00,6.00,'Local Contra Cheque',4.00,'cdLocalCCheque')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Funcionario (cdTabela=4)
        '3-Data Último Exame (cdCampo = 3)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Date field, width 10 later.
        glbSQL = glbSQL & " values (4.00,3.00,'Data Último Exame',8.00,'DtUltimoExame')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Funcionario (cdTabela=4)
        '4-Data Próximo Exame (cdCampo = 4)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Date field, width 10 later.
        glbSQL = glbSQL & " values (4.00,4.00,'Data Próximo Exame',8.00,'DtProximoExame')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Funcionario (cdTabela=4)
        '1-Matrícula (cdCampo = 1)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Matrícula and contract sequence (next block) are inserted last for table 4;
        ' AtualizaTamanhoCampos gives them widths 7 and 2.
        glbSQL = glbSQL & " values (4.00,1.00,'Matrícula',4.00,'cdMatricula')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Funcionario (cdTabela=4)
        '2-Seq. Contrato (cdCampo = 2)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 2 is applied later.
        glbSQL = glbSQL & " values (4.00,2.00,'Contrato',3.00,'sqContrato')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '********************************************************************
        '** HISTORICO TEMPO SERVICO
        '*******************************************************************

        'ImportacaoDestinoCampo/HistoricoTempoServico (cdTabela=5)
        '1-Matrícula (cdCampo = 1)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Table 5 starts with the same matrícula and contract pair as the other employee tables,
        ' widths 7 and 2 after AtualizaTamanhoCampos.
        glbSQL = glbSQL & " values (5.00,1.00,'Matrícula',4.00,'cdMatricula')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoTempoServico (cdTabela=5)
        '2-Sequencia Contrato (cdCampo = 2)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Contract sequence for table 5, width 2 later.
        glbSQL = glbSQL & " values (5.00,2.00,'Contrato',3.00,'sqContrato')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoTempoServico (cdTabela=5)
        '3-Vínculo Empregatício (cdCampo = 3)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 3 is applied later to table 5 field 3.
        glbSQL = glbSQL & " values (5.00,3.00,'Vínculo Empresa',3.00,'cdVinculoEmpregaticio')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoTempoServico (cdTabela=5)
        '4-Agente Nocivo (cdCampo = 4)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 3 is applied later to table 5 field 4.
        glbSQL = glbSQL & " values (5.00,4.00,'Agente Nocivo',3.00,'cdAgenteNocivo')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoTempoServico (cdTabela=5)
        '5-Data Início (cdCampo = 5)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Start date, width 10 later.
        glbSQL = glbSQL & " values (5.00,5.00,'Data Início',8.00,'dtDe')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoTempoServico (cdTabela=5)
        '6-Data Fim (cdCampo = 6)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' End date, width 10 later.
        glbSQL = glbSQL & " values (5.00,6.00,'Data Fim',8.00,'dtAte')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoTempoServico (cdTabela=5)
        '7-Nome Empresa(cdCampo = 7)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Company name, width 50 later.
        glbSQL = glbSQL & " values (5.00,7.00,'Nome Empresa',10.00,'nmEmpresa')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoTempoServico (cdTabela=5)
        '8-Nome Cargo (cdCampo = 8)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Job name, width 50 later.
        glbSQL = glbSQL & " values (5.00,8.00,'Nome Cargo',10.00,'nmCargo')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoTempoServico (cdTabela=5)
        '9-Tipo Empresa(cdCampo = 9)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Table 5 field 9 is deleted in AtualizaWSRel0 before this runs. Afterwards the matching
        ' ImportacaoOrigemCampo row is set to tpCampo 3 and nmCampo 'cdTipoEmpresa', the same
        ' values as here, and the width becomes 2.
        glbSQL = glbSQL & " values (5.00,9.00,'Tipo Empresa',3.00,'cdTipoEmpresa')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoTempoServico (cdTabela=5)
        '10-Considera Tempo Serviço (cdCampo = 10)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Flag, width 1 later.
        glbSQL = glbSQL & " values (5.00,10.00,'Considera Tempo Serviço',10.00,'inTempoServico')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoTempoServico (cdTabela=5)
        '11-Considera Faixa Tempo Serviço (cdCampo = 11)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Flag, width 1 later.
        glbSQL = glbSQL & " values (5.00,11.00,'Considera Faixa Tempo',10.00,'inFaixaTempo')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '********************************************************************
        '** PESSOA
        '*******************************************************************

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'email (cdCampo = 18)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Table 2 rows follow. AtualizaTamanhoCampos sets this e-mail field to width 50, although
        ' that update sits under its table 5 heading.
        glbSQL = glbSQL & " values (2.00,18.00,'Email',10.00,'Email')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Número Endereço (cdCampo = 27)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Address number, width 8 later.
        glbSQL = glbSQL & " values (2.00,27.00,'Número Endereço',4.00,'nrEndereco')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Bairro (cdCampo = 28)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Inserted as cdBairro. AtualizaTabelaImpor02_Sol55267 then renames it to nmBairro with
        ' width 50, and AtualizaTamanhoCampos runs after that and sets width 3. After
        ' AtualizaWSRel0 the row ends as nmBairro with width 3.
        glbSQL = glbSQL & " values (2.00,28.00,'Bairro',10.00,'cdBairro')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Código Cidade Nascimento (cdCampo = 19)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Birth city, width 7 later.
        glbSQL = glbSQL & " values (2.00,19.00,'Cidade Nascimento',10.00,'CdCidadeNascimento')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Sigla Estado Nascimento (cdCampo = 20)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Birth state, width 2 later. The Pessoa rule with sequence 2 checks this column against
        ' UnidadeFederacao(sgUF).
        glbSQL = glbSQL & " values (2.00,20.00,'Sigla EstadoNascimento',10.00,'SgEstadoNascimento')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Sigla Estado Identidade (cdCampo = 25)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' ID-card state, width 2 later; checked against UnidadeFederacao by the Pessoa rule with
        ' sequence 3.
        glbSQL = glbSQL & " values (2.00,25.00,'Sigla Estado Identidade',10.00,'SgEstadoIdentidade')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Pais Nascimento (cdCampo = 21)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 3 is applied later.
        glbSQL = glbSQL & " values (2.00,21.00,'País Nascimento',10.00,'cdPaisNascimento')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Orgão Emissor Identidade (cdCampo = 24)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 15 is applied later.
        glbSQL = glbSQL & " values (2.00,24.00,'Órgão Emissor Identidade',10.00,'NmOrgaoIdentidade')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        '3-Nome Pai (cdCampo = 3)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Father's name, width 50 later.
        glbSQL = glbSQL & " values (2.00,3.00,'Nome Pai',10.00,'nmPai')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        '4-Nome Mae (cdCampo = 4)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Mother's name, width 50 later.
        glbSQL = glbSQL & " values (2.00,4.00,'Nome Mãe',10.00,'nmMae')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        '1-Matricula(cdCampo = 1)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 7 is applied later to table 2 field 1.
        glbSQL = glbSQL & " values (2.00,1.00,'Matrícula',4.00,'cdMatricula')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        '2-Sequencia Contrato(cdCampo = 2)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 2 is applied later to table 2 field 2.
        glbSQL = glbSQL & " values (2.00,2.00,'Contrato',3.00,'sqContrato')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        '7-Número DDD (cdCampo = 7)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' AtualizaTamanhoCampos sets this field to width 5 in an update placed under its table 4
        ' heading, although the update targets cdTabela 2.
        glbSQL = glbSQL & " values (2.00,7.00,'Nº DDD',10.00,'nrDDD')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        '23-Número Fone (cdCampo = 23)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' AtualizaTabelaImpor02 runs right after this routine in AtualizaWSRel0 and deletes table
        ' 2 field 23 before inserting 'Categoria Reservista'. This phone row therefore does not
        ' outlast a full run.
        glbSQL = glbSQL & " values (2.00,23.00,'Nº Fone',10.00,'nrFone')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        '26-Complemento Logradouro (cdCampo = 26)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 15 is applied later.
        glbSQL = glbSQL & " values (2.00,26.00,'Complemento Logradouro',10.00,'DsComplLogradouro')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        '5-Número Título Eleitoral (cdCampo = 5)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Voter card number, width 13 later.
        glbSQL = glbSQL & " values (2.00,5.00,'Número Título Eleitoral',7.00,'NrTituloEleitoral')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        '6-Número Zona Eleitoral (cdCampo = 6)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 3 is applied later.
        glbSQL = glbSQL & " values (2.00,6.00,'Número Zona Eleitoral',3.00,'NrZonaEleitoral')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        '9-Número Seção Eleitoral (cdCampo = 9)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' AtualizaWSRel0 removes table 2 field 9 just before calling this routine, so this row
        ' replaces whatever was there. Width 4 is applied later.
        glbSQL = glbSQL & " values (2.00,9.00,'Número Seção Eleitoral',3.00,'NrSecaoEleitoral')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        '39-Número Identidade (cdCampo = 39)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,nrTamanhoCampo,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' This column list puts nrTamanhoCampo second, so the values map as cdTabela 2, width 14,
        ' cdCampo 39. AtualizaTamanhoCampos does not touch field 39, so 14 stays.
        glbSQL = glbSQL & " values (2.00,14,39.00,'Número Identidade',10.00,'NrIdentidade')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        '40-Sexo (cdCampo = 40)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,nrTamanhoCampo,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Same column order as the previous insert: width 1, cdCampo 40, label 'Sexo'.
        glbSQL = glbSQL & " values (2.00,1,40.00,'Sexo',10.00,'TpSexo')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub


    ''' <summary>
    ''' Replaces table 2 fields 22 and 23 and adds further person documents, then seeds table 7. It
    ''' must run after AtualizaTabelaImpor01, because its delete of field 23 is what removes the
    ''' phone row that routine inserted. Widths come later from AtualizaTamanhoCampos.
    ''' </summary>
    Sub AtualizaTabelaImpor02()

        '********************************************************************
        '** PESSOA
        '*******************************************************************
        'Delete dos campos de Estrangeiro
        glbSQL = "Delete * from ImportacaoDestinoCampo where cdTabela = 2 and cdCampo = 22"
        ' Clears field 22 so the insert below is the only definition for that number.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = "Delete * from ImportacaoDestinoCampo where cdTabela = 2 and cdCampo = 23"
        ' Clears field 23, including the row AtualizaTabelaImpor01 has just written, before the
        ' reservist category takes that number.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Número Carteira Reservista (cdCampo = 22)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Inserted with tpCampo 7, but AtualizaWSRel0 later sets tpCampo 10 for table 2 field 22
        ' in both ImportacaoDestinoCampo and ImportacaoOrigemCampo. Width 15 is applied later.
        glbSQL = glbSQL & " values (2.00,22.00,'Número Carteira Reservista',7.00,'NrCarteiraReservista')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Categoria Reservista (cdCampo = 23)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Takes over cdCampo 23; AtualizaTamanhoCampos gives it width 18.
        glbSQL = glbSQL & " values (2.00,23.00,'Categoria Reservista',10.00,'CategoriaReservista')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Número Carteira Habilitação (cdCampo = 10)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Driving licence number, width 15 later.
        glbSQL = glbSQL & " values (2.00,10.00,'Número Carteira Habilitação',7.00,'NrCarteiraHabilitacao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Data Validade Habilitação (cdCampo = 11)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Date field, width 10 later.
        glbSQL = glbSQL & " values (2.00,11.00,'Data Validade Habilitação',8.00,'DtValidadeHabilitacao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Número Identidade Estrangeiro (cdCampo = 12)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 14 is applied later.
        glbSQL = glbSQL & " values (2.00,12.00,'Número Identidade Estrangeiro',10.00,'NrIdentidadeEstrangeiro')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Data Validade Identidade Estrangeiro (cdCampo = 13)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Date field, width 10 later.
        glbSQL = glbSQL & " values (2.00,13.00,'Data Validade Ident.Estrang.',8.00,'DtValidadeIdentEstrang')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Tipo Visto Estrangeiro (cdCampo = 14)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 15 is applied later.
        glbSQL = glbSQL & " values (2.00,14.00,'Tipo Visto Estrangeiro',10.00,'TpVistoEstrangeiro')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Número Carteira Profissional Estrangeiro (cdCampo = 15)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 11 is applied later.
        glbSQL = glbSQL & " values (2.00,15.00,'Número Cart.Prof.Estrangeiro',10.00,'NrCartProfEstrangeiro')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Número Série Carteira Profissional Estrangeiro (cdCampo = 16)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 4 is applied later.
        glbSQL = glbSQL & " values (2.00,16.00,'Número Série Cart.Prof.Estrang',10.00,'NrSerieCartProfEstrang')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Data Expedição Carteira Profissional Estrangeiro (cdCampo = 17)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Date field, width 10 later.
        glbSQL = glbSQL & " values (2.00,17.00,'Data Exped.Cart.Prof.Estrang',8.00,'DtExpedCartProfEstrang')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Tipo Sanguíneo (cdCampo = 29)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 2 is applied later.
        glbSQL = glbSQL & " values (2.00,29.00,'Tipo Sanguíneo',10.00,'TipoSanguineo')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Fator RH (cdCampo = 30)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Single character, width 1 later.
        glbSQL = glbSQL & " values (2.00,30.00,'Fator Rh',10.00,'FatorRh')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Apelido (cdCampo = 31)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 15 is applied later.
        glbSQL = glbSQL & " values (2.00,31.00,'Apelido',10.00,'dsApelido')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Data Cadastramento Pis/Pasep (cdCampo = 32)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Date field, width 10 later.
        glbSQL = glbSQL & " values (2.00,32.00,'Data Cadastramento PIS',8.00,'DtCadastroPisPasep')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Data Expedição Carteira Profissional (cdCampo = 33)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Date field, width 10 later.
        glbSQL = glbSQL & " values (2.00,33.00,'Data Exp. Carteira Prof.',8.00,'DtExpedicaoCartProf')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Data Expedição Carteira Identidade (cdCampo = 34)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Date field, width 10 later.
        glbSQL = glbSQL & " values (2.00,34.00,'Data Exp. Carteira Ident.',8.00,'DtExpedicaoIdentidade')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Categoria Carteira Habilitação (cdCampo = 35)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 4 is applied later.
        glbSQL = glbSQL & " values (2.00,35.00,'Categ. Carteira Habilitação',10.00,'dsCategoriaHabilitacao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Número do Telefone Celular(cdCampo = 36)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 15 is applied later.
        glbSQL = glbSQL & " values (2.00,36.00,'Nro Telefone Celular',10.00,'nrCelular')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Número Carteira Profissional (cdCampo = 37)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 7 is applied later.
        glbSQL = glbSQL & " values (2.00,37.00,'Nro Carteira Prof.',10.00,'NrCarteiraProf')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Pessoa (cdTabela=2)
        'Número Série Carteira Profissional (cdCampo = 38)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 5 is applied later.
        glbSQL = glbSQL & " values (2.00,38.00,'Nro Série Carteira Prof.',10.00,'NrSerieCarteiraProf')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '********************************************************************
        '** FUNDO PREVIDENCIA
        '*******************************************************************

        'ImportacaoDestinoCampo/HistoricoFundoPrevidencia (cdTabela=7)
        '1-Matricula(cdCampo = 1)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' cdTabela 7 is registered in ImportacaoDestino as 'HistoricoFundoPrevidencia'. Its six
        ' fields get widths 7, 2, 3, 10, 10 and 13 from AtualizaTamanhoCampos.
        glbSQL = glbSQL & " values (7.00,1.00,'Matrícula',4.00,'cdMatricula')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoFundoPrevidencia (cdTabela=7)
        '2-Sequencia Contrato(cdCampo = 2)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Contract sequence, width 2 later.
        glbSQL = glbSQL & " values (7.00,2.00,'Contrato',3.00,'sqContrato')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoFundoPrevidencia (cdTabela=7)
        '3-Codigo Fundo Previdencia (cdCampo = 3)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Pension fund code, width 3 later.
        glbSQL = glbSQL & " values (7.00,3.00,'Código Fundo Previdência',3.00,'cdFundoPrevidencia')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoFundoPrevidencia (cdTabela=7)
        '4-Data Inicio (cdCampo = 4)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Start date, width 10 later.
        glbSQL = glbSQL & " values (7.00,4.00,'Data Início do Fundo Previdênc.',8.00,'dtInicio')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoFundoPrevidencia (cdTabela=7)
        '5-Data Fim (cdCampo = 5)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' End date, width 10 later.
        glbSQL = glbSQL & " values (7.00,5.00,'Data Fim do Fundo Previdênc.',8.00,'dtFim')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoFundoPrevidencia (cdTabela=7)
        '6-Numero de Inscricao (cdCampo = 6)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Registration number, width 13 later.
        glbSQL = glbSQL & " values (7.00,6.00,'Nro de Inscrição',7.00,'nrInscricaoFundoPrev')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Adds table 2 fields 41 to 49 with their widths given in the insert itself, then renames
    ''' field 28. AtualizaWSRel0 calls it after AtualizaTabelaImpor01, so field 28 already exists
    ''' for the update. AtualizaTamanhoCampos runs later and leaves 41 to 49 alone but does reset
    ''' field 28.
    ''' </summary>
    Sub AtualizaTabelaImpor02_Sol55267()

        ' nrTamanhoCampo is last in this column list, so the trailing 11 in the values is the
        ' width.
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo)"
        ' This values clause is appended with no leading space, right after the closing
        ' parenthesis of the column list.
        glbSQL = glbSQL & "Values (2.00,41.00,'CPF',7.00,'nrCPF',11) "
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Address text, width 50.
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo, nrTamanhoCampo)"
        glbSQL = glbSQL & " Values (2.00,42.00,'Endereço',10.00,'dsEndereco',50)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Postal code with tpCampo 7 and width 8.
        glbSQL = "INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo, nrTamanhoCampo)"
        glbSQL = glbSQL & " Values (2.00,43.00,'CEP',7.00,'cdCEP',8)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' City code, width 8.
        glbSQL = "INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo, nrTamanhoCampo)"
        glbSQL = glbSQL & " Values (2.00,44.00,'Cidade',7.00,'CdMunicipio',8)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' State abbreviation, width 2.
        glbSQL = "INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo, nrTamanhoCampo)"
        glbSQL = glbSQL & " Values (2.00,45.00,'UF',10.00,'cdUF',2)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Country code, tpCampo 4 and width 5.
        glbSQL = "INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo, nrTamanhoCampo)"
        glbSQL = glbSQL & " Values (2.00,46.00,'País',4.00,'cdPais',5)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Street code, width 8.
        glbSQL = "INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo, nrTamanhoCampo)"
        glbSQL = glbSQL & " Values (2.00,47.00,'Logradouro',7.00,'cdLogradouro',8)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' The trailing spaces inside the literal are appended to the statement text and do not
        ' change the inserted values.
        glbSQL = "INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo, nrTamanhoCampo)"
        glbSQL = glbSQL & " Values (2.00,48.00,'Nr.Segmento Logradouro',7.00,'nrSegmento',8)   "
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Field 49 takes nmCampo 'cdBairro', the name field 28 had until the update below renames
        ' that row.
        glbSQL = "INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo, nrTamanhoCampo)"
        glbSQL = glbSQL & " Values (2.00,49.00,'Código Bairro',7.00,'cdBairro',8)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Renames field 28 to nmBairro and sets width 50. AtualizaTamanhoCampos later writes width
        ' 3 over the 50 for the same row.
        glbSQL = "UPDATE  ImportacaoDestinoCampo SET nmCampo = 'nmBairro', nrTamanhoCampo = 50"
        glbSQL = glbSQL & " Where cdCampo = 28 And cdtabela = 2"


        ' Runs the rename once the WHERE clause limits it to cdTabela 2 and cdCampo 28.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Adds table 4 fields 19 to 23, then rebuilds table 11 from scratch, so rerunning gives the
    ''' same table 11 field list. Widths for fields 19 to 22 come later from AtualizaTamanhoCampos;
    ''' field 23 and the table 11 fields carry theirs in the insert.
    ''' </summary>
    Sub AtualizaTabelaImpor03()

        '********************************************************************
        '** FUNCIONARIO
        '*******************************************************************

        'ImportacaoDestinoCampo/Movto Funcionario (cdTabela = 4)
        '19-Número Banco Cheque (cdCampo = 19)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 3 is applied later.
        glbSQL = glbSQL & " values (4.00,19.00,'Banco Cheque',4.00,'NrBancoCheque')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Movto Funcionario (cdTabela = 4)
        '20-Número Agência Cheque (cdCampo = 20)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 4 is applied later.
        glbSQL = glbSQL & " values (4.00,20.00,'Agência Cheque',4.00,'NrAgenciaCheque')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Movto Funcionario (cdTabela = 4)
        '21-Código Tipo da Conta Corrente (cdCampo = 21)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 2 is applied later.
        glbSQL = glbSQL & " values (4.00,21.00,'Tipo Conta Corrente',4.00,'cdTipoContaCorrente')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Movto Funcionario (cdTabela = 4)
        '22-Local de Trabalho (cdCampo = 22)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 4 is applied later.
        glbSQL = glbSQL & " values (4.00,22.00,'Local de Trabalho',4.00,'cdLocal')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Movto Funcionario (cdTabela = 4)
        'Situação Contrato (cdCampo = 23)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo)"
        ' Carries width 2 in its own insert; AtualizaTamanhoCampos has no update for table 4 field
        ' 23.
        glbSQL = glbSQL & " values (4.00,23.00,'Situação Contrato',3.00,'cdSituacaoContrato',2)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '********************************************************************
        '** MOVIMENTO DE TRANSPORTE
        '*******************************************************************

        'ImportacaoDestinoCampo/MovimentoTransporte (cdTabela = 11)

        glbSQL = "Delete * from ImportacaoDestinoCampo where cdTabela = 11"
        ' Removes every field of table 11 so the fourteen inserts that follow, cdCampo 1 to 14,
        ' make up the whole table.
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)


        'ImportacaoDestinoCampo/MovimentoTransporte (cdTabela = 11)
        '1-Lotacao (cdCampo = 1)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo,dsArgumento)"
        ' From here on the inserts also fill dsArgumento; these rows only work once AtualizaWSRel0
        ' has added that column. AtualizaWSRel0 writes 'alfabranco' to this same row again at its
        ' end.
        glbSQL = glbSQL & " values (11,1,'Lotação',10,'CdLotacao',50,'alfabranco')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/MovimentoTransporte (cdTabela = 11)
        '2-Cod.Empresa Transporte (cdCampo = 2)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo,dsArgumento)"
        ' Stores the argument text '>0' with a width of 3.
        glbSQL = glbSQL & " values (11,2,'Cód. Empresa',3,'CdEmpresaTransp',3,'>0')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/MovimentoTransporte (cdTabela = 11)
        '3-Cod.Linha Transporte (cdCampo = 3)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo,dsArgumento)"
        ' Same '>0' argument and width 3 as the company code. Rule 1 for MovimentoTransporte
        ' checks CdLotacao, CdEmpresaTransp and CdLinhaTransp together against LinhaTransporte.
        glbSQL = glbSQL & " values (11,3,'Linha Transp.',3,'CdLinhaTransp',3,'>0')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/MovimentoTransporte (cdTabela = 11)
        '4-Cod.Periodo Transporte (cdCampo = 4)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo,dsArgumento)"
        ' Period code. With DtRefPeriodo (field 8) it forms the pair checked against
        ' PeriodoTransporte.
        glbSQL = glbSQL & " values (11,4,'Cód.Período',3,'CdPeriodoTransp',3,'>0')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/MovimentoTransporte (cdTabela = 11)
        '5-Matricula (cdCampo = 5)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo,dsArgumento)"
        ' Matrícula here is width 7 with tpCampo 4, as in the other employee tables.
        glbSQL = glbSQL & " values (11,5,'Matrícula',4,'CdMatricula',7,'>0')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/MovimentoTransporte (cdTabela = 11)
        '6-Sq. Contrato (cdCampo = 6)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo,dsArgumento)"
        ' Contract sequence, width 3.
        glbSQL = glbSQL & " values (11,6,'Sq. Contrato',3,'SqContrato',3,'>0')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/MovimentoTransporte (cdTabela = 11)
        '7-Sentido (cdCampo = 7)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo,dsArgumento)"
        ' A single-character field whose argument text is '1,2'.
        glbSQL = glbSQL & " values (11,7,'Sentido',10,'InSentido',1,'1,2')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/MovimentoTransporte (cdTabela = 11)
        '8-Data Ref. Periodo (cdCampo = 8)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo,dsArgumento)"
        ' Date field with argument text 'Data' and width 10.
        glbSQL = glbSQL & " values (11,8,'Data Ref.Período',8,'DtRefPeriodo',10,'Data')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/MovimentoTransporte (cdTabela = 11)
        '9-Data Ref. Desconto (cdCampo = 9)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo,dsArgumento)"
        ' Second date field, same argument and width as field 8.
        glbSQL = glbSQL & " values (11,9,'Data Ref.Desconto',8,'DtRefDesconto',10,'Data')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/MovimentoTransporte (cdTabela = 11)
        '10-Qt. Vales por Dia (cdCampo = 10)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo,dsArgumento)"
        ' Width 5 with argument '>0'.
        glbSQL = glbSQL & " values (11,10,'Qt. Vales por Dia',3,'QtValesPorDia',5,'>0')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/MovimentoTransporte (cdTabela = 11)
        '11-Valor Tarifa (cdCampo = 11)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo,dsArgumento)"
        ' Amount field, tpCampo 7, width 8.
        glbSQL = glbSQL & " values (11,11,'Valor Tarifa',7,'VlTarifa',8,'>0')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/MovimentoTransporte (cdTabela = 11)
        '12-Qt. Dias Calculado (cdCampo = 12)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo,dsArgumento)"
        ' Uses '=>0' rather than the '>0' of the fields above.
        glbSQL = glbSQL & " values (11,12,'Qt. Dias Calculado',3,'QtDiasCalculado',5,'=>0')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/MovimentoTransporte (cdTabela = 11)
        '13-Qt. Dias Informado (cdCampo = 13)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo,dsArgumento)"
        ' Same '=>0' argument as field 12.
        glbSQL = glbSQL & " values (11,13,'Qt. Dias Informado',3,'QtDiasInformado',5,'=>0')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/MovimentoTransporte (cdTabela = 11)
        '14-Valor Gasto (cdCampo = 14)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo,dsArgumento)"
        ' Amount with '=>0', width 8.
        glbSQL = glbSQL & " values (11,14,'Valor Gasto',7,'VlGasto',8,'=>0')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Seeds table 14, registered in ImportacaoDestino as 'IndicadorFuncionalFuncionario'. Nothing
    ''' is deleted first. Its two rules in AtualizaTabelaWSRel01 use the matrícula and contract pair
    ''' and the indicator and sequence pair.
    ''' </summary>
    Sub AtualizaTabelaImpor04()

        '********************************************************************
        '** INDICADOR FUNCIONAL
        '*******************************************************************

        'ImportacaoDestinoCampo/Indicador Funcional (cdTabela = 14)
        '1-Pessoa (cdCampo = 1)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo,dsArgumento)"
        ' Person code with tpCampo 7, width 15 and argument '=>0'.
        glbSQL = glbSQL & " values (14,1,'Pessoa',7,'cdPessoa',15,'=>0')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Indicador Funcional (cdTabela = 14)
        '2-Matricula (cdCampo = 2)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo,dsArgumento)"
        ' Matrícula, width 7.
        glbSQL = glbSQL & " values (14,2,'Matrícula',4,'cdMatricula',7,'>0')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Indicador Funcional (cdTabela = 14)
        '3-Sq. Contrato (cdCampo = 3)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo,dsArgumento)"
        ' Contract sequence, width 3; with cdMatricula it is checked against Funcionario.
        glbSQL = glbSQL & " values (14,3,'Sq. Contrato',3,'sqContrato',3,'>0')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Indicador Funcional (cdTabela = 14)
        '4-Indicador (cdCampo = 4)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo,dsArgumento)"
        ' Indicator code. Together with nrSequencia below it is the pair the second rule checks
        ' against IndicadorFuncionalSequencia.
        glbSQL = glbSQL & " values (14,4,'Indicador',3,'cdIndicador',4,'>0')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Indicador Funcional (cdTabela = 14)
        '5-Seq. Indicador (cdCampo = 5)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo,dsArgumento)"
        ' Sequence number of the indicator, width 4.
        glbSQL = glbSQL & " values (14,5,'Seq. Indicador',3,'nrSequencia',4,'>0')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Rebuilds table 12 after deleting it, and also adjusts one ImportacaoOrigemCampo row. It then
    ''' inserts table 13 without deleting it first. Every insert here lists dsArgumento and
    ''' nrTamanhoCampo right after cdCampo, so the values follow that order.
    ''' </summary>
    Sub AtualizaTabelaImpor11()

        '********************************************************************
        '** AVALIACAO DE DESEMPENHO
        '*******************************************************************

        'ImportacaoDestinoCampo/AvaliacaoFuncionario (cdTabela = 12)

        glbSQL = "Delete * from ImportacaoDestinoCampo where cdTabela = 12"
        ' Clears every table 12 field so the eighteen inserts below are its whole definition.
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        ' Sets the origin-side field 17 of table 12 to tpCampo 8, the same type the destination
        ' field 17 (dtAviso) gets below.
        glbSQL = " Update ImportacaoorigemCampo set tpCampo = 8 where cdTabela = 12 and cdCampo = 17"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoFuncionario (cdTabela = 12)
        '1-Matricula (cdCampo = 1)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Values map as cdTabela 12, cdCampo 1, argument '>0', width 7, label 'Matrícula', tpCampo
        ' 4, column cdMatricula.
        glbSQL = glbSQL & " values (12.00,1.00,'>0',7.00,'Matrícula',4.00,'cdMatricula')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoFuncionario (cdTabela = 12)
        '2-Seq. Contrato (cdCampo = 2)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Contract sequence, width 3.
        glbSQL = glbSQL & " values (12.00,2.00,'>0',3.00,'Sq. Contrato',3.00,'SqContrato')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoFuncionario (cdTabela = 12)
        '3-Data da Avaliacao (cdCampo = 3)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Date field with argument 'Data' and width 10.
        glbSQL = glbSQL & " values (12.00,3.00,'Data',10.00,'Data Avaliação',8.00,'dtAvaliacao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoFuncionario (cdTabela = 12)
        '4-Situacao Revisao (cdCampo = 4)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' One-character field with argument text '0,1,2,3'.
        glbSQL = glbSQL & " values (12.00,4.00,'0,1,2,3',1.00,'Situação',3.00,'inRevisao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoFuncionario (cdTabela = 12)
        '5-Codigo Avaliacao (cdCampo = 5)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 4, argument '>0'.
        glbSQL = glbSQL & " values (12.00,5.00,'>0',4.00,'Código Avaliação',3.00,'cdAvaliacao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoFuncionario (cdTabela = 12)
        '6-Valor Pontos(cdCampo = 6)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Points field: tpCampo 7, width 15, '=>0'.
        glbSQL = glbSQL & " values (12.00,6.00,'=>0',15.00,'Pontos',7.00,'nrPontos')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoFuncionario (cdTabela = 12)
        '7-Valor Nota(cdCampo = 7)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Same type, width and argument as the points field; the label shown is 'NGD'.
        glbSQL = glbSQL & " values (12.00,7.00,'=>0',15.00,'NGD',7.00,'nrNotaFinal')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoFuncionario (cdTabela = 12)
        '8-Data de Emissao(cdCampo = 8)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Date field with argument 'Data'.
        glbSQL = glbSQL & " values (12.00,8.00,'Data',10.00,'Data Emissão',8.00,'dtEmissao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoFuncionario (cdTabela = 12)
        '9-Data de Realização(cdCampo = 9)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' This date field stores a single space as its argument, unlike the avaliação, emissão and
        ' aviso dates, which store 'Data'.
        glbSQL = glbSQL & " values (12.00,9.00,' ',10.00,'Data Realização',8.00,'dtRealizacao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoFuncionario (cdTabela = 12)
        '10-Data de Devolucao(cdCampo = 10)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Single-space argument, like the realização date.
        glbSQL = glbSQL & " values (12.00,10.00,' ',10.00,'Data Devolução',8.00,'dtDevolucao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoFuncionario (cdTabela = 12)
        '11-Data de Digitação(cdCampo = 11)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Single-space argument, like the two dates above.
        glbSQL = glbSQL & " values (12.00,11.00,' ',10.00,'Data Digitação',8.00,'dtDigitacao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoFuncionario (cdTabela = 12)
        '12-Observacao Avaliador (cdCampo = 12)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Free text with argument 'alfabranco' and width 256, tpCampo 12.
        glbSQL = glbSQL & " values (12.00,12.00,'alfabranco',256.00,'Obs. Avaliador',12.00,'dsObsAvaliador')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoFuncionario (cdTabela = 12)
        '13-Observacao Avaliado (cdCampo = 13)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Same shape as the evaluator's observation: 'alfabranco', width 256.
        glbSQL = glbSQL & " values (12.00,13.00,'alfabranco',256.00,'Obs. Avaliado',12.00,'dsObsAvaliado')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoFuncionario (cdTabela = 12)
        '14-Treinamento (cdCampo = 14)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' One-character field with argument text '-1,0'.
        glbSQL = glbSQL & " values (12.00,14.00,'-1,0',1.00,'Treinamento',3.00,'inTreinamento')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoFuncionario (cdTabela = 12)
        '15-Faltas (cdCampo = 15)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Count with '=>0', width 4.
        glbSQL = glbSQL & " values (12.00,15.00,'=>0',4.00,'Faltas',3.00,'nrFaltas')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoFuncionario (cdTabela = 12)
        '16-Situacao Contrato (cdCampo = 16)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 4 with '=>0'.
        glbSQL = glbSQL & " values (12.00,16.00,'=>0',4.00,'Situação Contrato',3.00,'cdSituacaoContrato')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoFuncionario (cdTabela = 12)
        '17-Data de Aviso (cdCampo = 17)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Date field paired with the ImportacaoOrigemCampo type change made above.
        glbSQL = glbSQL & " values (12.00,17.00,'Data',10.00,'Data Aviso',8.00,'dtAviso')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoFuncionario (cdTabela = 12)
        '18-Numero de Sequencia (cdCampo = 18)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Sequence number, width 3, '>0'.
        glbSQL = glbSQL & " values (12.00,18.00,'>0',3.00,'Número de Sequência',3.00,'nrSequencia')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        '********************************************************************
        '** RESPOSTAS AVALIACAO DE DESEMPENHO
        '*******************************************************************

        'ImportacaoDestinoCampo/AvaliacaoDesempenho (cdTabela = 13)
        '1-Matricula (cdCampo = 1)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Table 13 is not cleared before these inserts, unlike table 12 above. It repeats table
        ' 12's first five fields with the same widths and arguments.
        glbSQL = glbSQL & " values (13.00,1.00,'>0',7.00,'Matrícula',4.00,'cdMatricula')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoDesempenho (cdTabela = 13)
        '2-Sq.Contrato (cdCampo = 2)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Same values as table 12 field 2.
        glbSQL = glbSQL & " values (13.00,2.00,'>0',3.00,'Sq. Contrato',3.00,'SqContrato')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoDesempenho (cdTabela = 13)
        '3-Data Avaliacao (cdCampo = 3)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Same values as table 12 field 3.
        glbSQL = glbSQL & " values (13.00,3.00,'Data',10.00,'Data Avaliação',8.00,'dtAvaliacao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoDesempenho (cdTabela = 13)
        '4-Situacao Revisao (cdCampo = 4)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Same '0,1,2,3' argument as table 12 field 4.
        glbSQL = glbSQL & " values (13.00,4.00,'0,1,2,3',1.00,'Situação',3.00,'inRevisao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoDesempenho (cdTabela = 13)
        '5-Codigo Avaliacao (cdCampo = 5)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Same values as table 12 field 5.
        glbSQL = glbSQL & " values (13.00,5.00,'>0',4.00,'Código Avaliação',3.00,'cdAvaliacao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoDesempenho (cdTabela = 13)
        '6-Codigo Fator (cdCampo = 6)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Factor code, width 4, '>0'.
        glbSQL = glbSQL & " values (13.00,6.00,'>0',4.00,'Código Fator',3.00,'cdFator')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoDesempenho (cdTabela = 13)
        '7-Codigo Questao (cdCampo = 7)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Question code, width 4, '>0'.
        glbSQL = glbSQL & " values (13.00,7.00,'>0',4.00,'Código Questão',3.00,'cdQuestao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoDesempenho (cdTabela = 13)
        '8-Codigo Alternativa (cdCampo = 8)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Alternative code, width 4, '>0'.
        glbSQL = glbSQL & " values (13.00,8.00,'>0',4.00,'Código Alternativa',3.00,'cdAlternativa')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoDesempenho (cdTabela = 13)
        '9-Resposta da Alternativa (cdCampo = 9)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Answer text with argument 'alfa', width 10 and tpCampo 10.
        glbSQL = glbSQL & " values (13.00,9.00,'alfa',10.00,'Resposta',10.00,'dsResposta')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoDesempenho (cdTabela = 13)
        '10-Peso Fator (cdCampo = 10)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Weight with tpCampo 7, width 8, '=>0'.
        glbSQL = glbSQL & " values (13.00,10.00,'=>0',8.00,'Peso Fator',7.00,'nrPesoFator')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoDesempenho (cdTabela = 13)
        '11-Peso Questao (cdCampo = 11)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Same shape as the factor weight.
        glbSQL = glbSQL & " values (13.00,11.00,'=>0',8.00,'Peso Questao',7.00,'nrPesoQuestao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/AvaliacaoDesempenho (cdTabela = 13)
        '12-Peso Alternativa (cdCampo = 12)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Same shape as the two weights above.
        glbSQL = glbSQL & " values (13.00,12.00,'=>0',8.00,'Peso Alternativa',7.00,'nrPesoAlternativa')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Private, so only this module can call it; AtualizaWSRel0 does. It deletes table 15 and
    ''' reinserts its eight fields, so the outcome is the same on every run.
    ''' </summary>
    Private Sub AtualizaTabelaImpor15()

        '********************************************************************
        '** HISTORICO FAIXA TEMPO CONCESSSAO
        '*******************************************************************


        'ImportacaoDestinoCampo/HistoricoFaixaTempoConcessao (cdTabela = 15)

        glbSQL = "Delete * from ImportacaoDestinoCampo where cdTabela = 15"
        ' Clears table 15 before its fields are inserted.
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoFaixaTempoConcessao (cdTabela = 15)
        '1-Matricula (cdCampo = 1)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Matrícula, width 7, '>0'.
        glbSQL = glbSQL & " values (15.00,1.00,'>0',7.00,'Matrícula',4.00,'cdMatricula')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoFaixaTempoConcessao (cdTabela = 15)
        '2-Seq. Contrato (cdCampo = 2)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Contract sequence, width 3.
        glbSQL = glbSQL & " values (15.00,2.00,'>0',3.00,'Sq. Contrato',3.00,'SqContrato')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoFaixaTempoConcessao (cdTabela = 15)
        '3-Codigo da Faixa (cdCampo = 3)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Range code, width 4.
        glbSQL = glbSQL & " values (15.00,3.00,'>0',4.00,'Código Faixa',3.00,'cdFaixa')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoFaixaTempoConcessao (cdTabela = 15)
        '4-Data de Inicio Periodo (cdCampo = 4)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Date fields in this table store a single space as their argument.
        glbSQL = glbSQL & " values (15.00,4.00,' ',10.00,'Início Período',8.00,'dtInicioPeriodo')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoFaixaTempoConcessao (cdTabela = 15)
        '5-Data de Inicio Concessao (cdCampo = 5)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Single-space argument, width 10.
        glbSQL = glbSQL & " values (15.00,5.00,' ',10.00,'Início Concessão',8.00,'dtInicioConcessao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoFaixaTempoConcessao (cdTabela = 15)
        '6-Numero de dias Concedidos  (cdCampo = 6)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Days granted, width 4, '>0'.
        glbSQL = glbSQL & " values (15.00,6.00,'>0',4.00,'Qtd. Dias Concedidos',3.00,'nrDiasConcedidos')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoFaixaTempoConcessao (cdTabela = 15)
        '7-Data de fim Concessao (cdCampo = 7)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' End date, single-space argument.
        glbSQL = glbSQL & " values (15.00,7.00,' ',10.00,'Fim Concessão',8.00,'dtFimConcessao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoFaixaTempoConcessao (cdTabela = 15)
        '8-Forma de Concessao (cdCampo = 8)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Text field with argument 'alfa' and width 10.
        glbSQL = glbSQL & " values (15.00,8.00,'alfa',10.00,'Forma Concessão',10.00,'inFormaConcessao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Private; deletes table 16 and reinserts its sixteen fields. Here the matrícula is width 8
    ''' and sqContrato uses tpCampo 4, where tables 12, 13 and 15 use 7 and 3.
    ''' </summary>
    Private Sub AtualizaTabelaImpor16()

        '********************************************************************
        '** Historico de Faixa de Tempo (Falta / Afastamento )
        '*******************************************************************

        'ImportacaoDestinoCampo/Historico de Faixa de Tempo (cdTabela = 16)

        glbSQL = "Delete * from ImportacaoDestinoCampo where cdTabela = 16"
        ' Clears table 16 before the inserts.
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico de Faixa de Tempo (cdTabela = 16)
        '1-Matricula (cdCampo = 1)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 8 for the matrícula in this table.
        glbSQL = glbSQL & " values (16.00,1.00,'>0',8.00,'Matrícula',4.00,'cdMatricula')"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico de Faixa de Tempo (cdTabela = 16)
        '2-Seq. Contrato (cdCampo = 2)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' tpCampo 4 for the contract sequence, width 3.
        glbSQL = glbSQL & " values (16.00,2.00,'>0',3.00,'Seq. Contrato',4.00,'sqContrato')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico de Faixa de Tempo (cdTabela = 16)
        '3-Inicio do Periodo (cdCampo = 3)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Start date with a single-space argument.
        glbSQL = glbSQL & " values (16.00,3.00,' ',10.00,'Início Período',8.00,'dtInicioPeriodo')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico de Faixa de Tempo (cdTabela = 16)
        '4-Codigo da Faixa (cdCampo = 4)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Range code with width 7 and tpCampo 4.
        glbSQL = glbSQL & " values (16.00,4.00,'>0',7.00,'Cód. Faixa',4.00,'cdFaixa')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico de Faixa de Tempo (cdTabela = 16)
        '5-Fim do Periodo (cdCampo = 5)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' End date with a single-space argument.
        glbSQL = glbSQL & " values (16.00,5.00,' ',10.00,'Fim Período',8.00,'dtFimPeriodo')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico de Faixa de Tempo (cdTabela = 16)
        '6-Data de Fim da Ultima Falta ou Afastamento (cdCampo = 6)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Another date with a single-space argument.
        glbSQL = glbSQL & " values (16.00,6.00,' ',10.00,'Data Término Falta/Afast',8.00,'dtFechamento')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico de Faixa de Tempo (cdTabela = 16)
        '7-Numero de Dias trabalhados (cdCampo = 7)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Count field, width 8, '>0'.
        glbSQL = glbSQL & " values (16.00,7.00,'>0',8.00,'Núm. Dias Trabalhados',4.00,'nrDiasTrab')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico de Faixa de Tempo (cdTabela = 16)
        '8-Numero de Dias trabalhados antes da faixa (cdCampo = 8)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Same shape as days worked.
        glbSQL = glbSQL & " values (16.00,8.00,'>0',8.00,'Núm. Dias Trabalhados Ant.',4.00,'nrDiasTrabAnt')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico de Faixa de Tempo (cdTabela = 16)
        '9-Numero de Dias de faltas ou afastamentos (cdCampo = 9)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Same shape as the two day counts above.
        glbSQL = glbSQL & " values (16.00,9.00,'>0',8.00,'Dias Falta/Afast.',4.00,'nrDiasFaltaAfastPeriodo')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico de Faixa de Tempo (cdTabela = 16)
        '10-Situacao (F/A/P/C) (cdCampo = 10)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Text field (tpCampo 12, width 8) with a single-space argument; its label lists the
        ' letters A, F, C and P.
        glbSQL = glbSQL & " values (16.00,10.00,' ',8.00,'Situação (A/F/C/P)',12.00,'inSituacao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico de Faixa de Tempo (cdTabela = 16)
        '11-Numero da portaria (cdCampo = 11)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Numeric, width 8, '>0'.
        glbSQL = glbSQL & " values (16.00,11.00,'>0',8.00,'Número Portaria',4.00,'nrPortaria')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico de Faixa de Tempo (cdTabela = 16)
        '12-Data de Inicio do Pagamento (cdCampo = 12)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Date with a single-space argument.
        glbSQL = glbSQL & " values (16.00,12.00,' ',10.00,'Data Início Pagamento',8.00,'dtInicioPgto')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico de Faixa de Tempo (cdTabela = 16)
        '13-Retorno da Faixa (D/P) (cdCampo = 13)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Text field (tpCampo 12) whose label lists D and P.
        glbSQL = glbSQL & " values (16.00,13.00,' ',8.00,'Retorno da Faixa (D/P)',12.00,'inRetorno')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico de Faixa de Tempo (cdTabela = 16)
        '14-Numero de dias de licenca (cdCampo = 14)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Count, width 8, '>0'.
        glbSQL = glbSQL & " values (16.00,14.00,'>0',8.00,'Número Dias Licença Prêmio',4.00,'nrDiasLicenca')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico de Faixa de Tempo (cdTabela = 16)
        '15-Numero de dias concedidos (cdCampo = 15)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Count, width 8, '>0'.
        glbSQL = glbSQL & " values (16.00,15.00,'>0',8.00,'Número Dias Concedidos',4.00,'nrDiasConcedidos')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico de Faixa de Tempo (cdTabela = 16)
        '16-Sequencia(cdCampo = 16)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Sequence, width 8, '>0'.
        glbSQL = glbSQL & " values (16.00,16.00,'>0',8.00,'Sequência do Período',4.00,'nrSequencia')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Private; deletes table 17 and reinserts its sixteen salary-history fields. As in table 16,
    ''' the matrícula is width 8 and the contract sequence uses tpCampo 4.
    ''' </summary>
    Private Sub AtualizaTabelaImpor17()


        '********************************************************************
        '** HISTOR SALARIAL
        '*******************************************************************

        'ImportacaoDestinoCampo/HistoricoSalarial (cdTabela = 17)

        glbSQL = "Delete * from ImportacaoDestinoCampo where cdTabela = 17"
        ' Clears table 17 first.
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoSalarial (cdTabela = 17)
        '1-Matricula (cdCampo = 1)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Width 8 matrícula.
        glbSQL = glbSQL & " values (17.00,1.00,'>0',8.00,'Matrícula',4.00,'cdMatricula')"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoSalarial (cdTabela = 17)
        '2-Seq. Contrato (cdCampo = 2)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Contract sequence, tpCampo 4.
        glbSQL = glbSQL & " values (17.00,2.00,'>0',3.00,'Seq. Contrato',4.00,'sqContrato')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoSalarial (cdTabela = 17)
        '3-Data Historico (cdCampo = 3)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' History date with a single-space argument.
        glbSQL = glbSQL & " values (17.00,3.00,' ',10.00,'Data Historico',8.00,'DtHistorico')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoSalarial (cdTabela = 17)
        '4-Codigo do Cargo (cdCampo = 4)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Job code, width 3, '>0'.
        glbSQL = glbSQL & " values (17.00,4.00,'>0',3.00,'Cod. Cargo',4.00,'CdCargo')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoSalarial (cdTabela = 17)
        '5-Nivel Cargo (cdCampo = 5)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Level, width 2, '>0'.
        glbSQL = glbSQL & " values (17.00,5.00,'>0',2.00,'Nr.Nivel Cargo',4.00,'nrNivelCargo')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoSalarial (cdTabela = 17)
        '6-Codigo Funcao (cdCampo = 6)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Function code stored as text: argument 'alfa', width 6, tpCampo 10.
        glbSQL = glbSQL & " values (17.00,6.00,'alfa',6.00,'Cod. Funcao',10.00,'cdFuncaoCargo')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoSalarial (cdTabela = 17)
        '7-Codigo Motivo do historico (cdCampo = 7)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Reason code, width 3.
        glbSQL = glbSQL & " values (17.00,7.00,'>0',3.00,'Cod. Motivo',4.00,'CdMotivo')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoSalarial (cdTabela = 17)
        '8-Inicio validade (cdCampo = 8)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Start of validity, single-space argument.
        glbSQL = glbSQL & " values (17.00,8.00,' ',10.00,'Início Validade',8.00,'dtValidade')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoSalarial (cdTabela = 17)
        '9-Fim validade (cdCampo = 9)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' End of validity, single-space argument.
        glbSQL = glbSQL & " values (17.00,9.00,' ',10.00,'Fim Validade',8.00,'dtFinalValidade')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoSalarial (cdTabela = 17)
        '10-Codigo da Estrutura (cdCampo = 10)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Structure code, width 3.
        glbSQL = glbSQL & " values (17.00,10.00,'>0',3.00,'Cod. Estrut.Salarial',4.00,'cdEstruturaSalarial')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoSalarial (cdTabela = 17)
        '11-Codigo do Grupo de Faixa (cdCampo = 11)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Group code, width 4.
        glbSQL = glbSQL & " values (17.00,11.00,'>0',4.00,'Cod. Grupo Salarial',4.00,'cdGrupoFaixaSalarial')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoSalarial (cdTabela = 17)
        '12-Codigo da Faixa (cdCampo = 12)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Range sequence, width 3.
        glbSQL = glbSQL & " values (17.00,12.00,'>0',3.00,'Cod. Faixa',4.00,'nrSequenciaFaixa')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoSalarial (cdTabela = 17)
        '13-Valor da Faixa Salarial (cdCampo = 13)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Amount field: tpCampo 7, width 10, '>0'.
        glbSQL = glbSQL & " values (17.00,13.00,'>0',10.00,'Vl.Salario Faixa',7.00,'VlSalarioFaixa')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoSalarial (cdTabela = 17)
        '14-Valor do Salario (cdCampo = 14)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Same shape as the range amount.
        glbSQL = glbSQL & " values (17.00,14.00,'>0',10.00,'Valor Salario',7.00,'VlSalario')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoSalarial (cdTabela = 17)
        '15-Inicio da validade do Salario (cdCampo = 15)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Salary validity start, single-space argument.
        glbSQL = glbSQL & " values (17.00,15.00,' ',10.00,'Início Validade Salario',8.00,'dtInicioValidadeSalario')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/HistoricoSalarial (cdTabela = 17)
        '16-Fim da validade do Salario (cdCampo = 16)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Salary validity end, single-space argument.
        glbSQL = glbSQL & " values (17.00,16.00,' ',10.00,'Fim Validade Salario',8.00,'dtFinalValidadeSalario')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Private; deletes table 18 and reinserts ten fields. There are three matrícula and contract
    ''' pairs (origin, destination, supplementary), then dates, job and location.
    ''' </summary>
    Private Sub AtualizaTabelaImpor18()

        '********************************************************************
        '** Movimento Suplementar (TAB=18)
        '*******************************************************************

        glbSQL = "Delete * from ImportacaoDestinoCampo where cdTabela = 18"
        ' Clears table 18 before the inserts.
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Movimento Suplementar (cdTabela = 18)
        '(cdCampo = 1)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Origin matrícula, width 7.
        glbSQL = glbSQL & " values (18.00,1.00,'>0',7.00,'Matrícula Origem',4.00,'cdMatricula')"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Movimento Suplementar (cdTabela = 18)
        '(cdCampo = 2)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Origin contract sequence.
        glbSQL = glbSQL & " values (18.00,2.00,'>0',3.00,'Seq. Contrato Origem',4.00,'sqContrato')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Movimento Suplementar (cdTabela = 18)
        '(cdCampo = 3)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Destination matrícula, column CdMatriculaSub.
        glbSQL = glbSQL & " values (18.00,3.00,'>0',7.00,'Matrícula Destino',4.00,'CdMatriculaSub')"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Movimento Suplementar (cdTabela = 18)
        '(cdCampo = 4)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Destination contract sequence, column sqContratoSub.
        glbSQL = glbSQL & " values (18.00,4.00,'>0',3.00,'Seq. Contrato Destino',4.00,'sqContratoSub')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Movimento Suplementar (cdTabela = 18)
        '(cdCampo = 5)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Supplementary matrícula, column CdMatriculaSupl.
        glbSQL = glbSQL & " values (18.00,5.00,'>0',7.00,'Matrícula Suplementar',4.00,'CdMatriculaSupl')"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Movimento Suplementar (cdTabela = 18)
        '(cdCampo = 6)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Supplementary contract sequence, column sqContratoSupl.
        glbSQL = glbSQL & " values (18.00,6.00,'>0',3.00,'Seq. Contrato Suplementar',4.00,'sqContratoSupl')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Movimento Suplementar (cdTabela = 18)
        '(cdCampo = 7)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Admission date with a single-space argument.
        glbSQL = glbSQL & " values (18.00,7.00,' ',10.00,'Data Admissao',8.00,'DtAdmissao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Movimento Suplementar (cdTabela = 18)
        '(cdCampo = 8)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' End date with a single-space argument.
        glbSQL = glbSQL & " values (18.00,8.00,' ',10.00,'Data Fim Movto',8.00,'dtFimMovtoSupl')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Movimento Suplementar (cdTabela = 18)
        '(cdCampo = 9)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Job code, width 3.
        glbSQL = glbSQL & " values (18.00,9.00,'>0',3.00,'Cod. Cargo',4.00,'CdCargo')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Movimento Suplementar (cdTabela = 18)
        '(cdCampo = 10)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Location code, width 3.
        glbSQL = glbSQL & " values (18.00,10.00,'>0',3.00,'Cod. Local',4.00,'cdLocal')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Private; deletes table 19 and reinserts its five fields for annotation history.
    ''' </summary>
    Private Sub AtualizaTabelaImpor19()

        '********************************************************************
        '** Historico de Anotacoes
        '*******************************************************************

        'ImportacaoDestinoCampo/Historico de Anotacoes (cdTabela = 19)

        glbSQL = "Delete * from ImportacaoDestinoCampo where cdTabela = 19"
        ' Clears table 19 first.
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico de Anotacoes (cdTabela = 19)
        '(cdCampo = 1)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Matrícula, width 7.
        glbSQL = glbSQL & " values (19.00,1.00,'>0',7.00,'Matrícula',4.00,'cdMatricula')"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico de Anotacoes(cdTabela = 19)
        '(cdCampo = 2)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Contract sequence, width 3.
        glbSQL = glbSQL & " values (19.00,2.00,'>0',3.00,'Seq. Contrato',4.00,'sqContrato')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico de Anotacoes(cdTabela = 19)
        '(cdCampo = 3)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Annotation sequence, width 3.
        glbSQL = glbSQL & " values (19.00,3.00,'>0',3.00,'Seq. Anotação',4.00,'NrSequencia')"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico de Anotacoes(cdTabela = 19)
        '(cdCampo = 4)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Line number, width 3.
        glbSQL = glbSQL & " values (19.00,4.00,'>0',3.00,'Nr. da Linha',4.00,'NrLinhas')"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico de Anotacoes(cdTabela = 19)
        ' (cdCampo = 5)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' The annotation text is width 200 with tpCampo 10, and its argument is '>0'.
        glbSQL = glbSQL & " values (19.00,5.00,'>0',200.00,'Anotação',10.00,'dsTexto')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Private; deletes table 20 and reinserts ten bank-history fields. AtualizaWSRel0 calls it
    ''' last among the seeding routines.
    ''' </summary>
    Private Sub AtualizaTabelaImpor20()

        '********************************************************************
        '** Historico Bancario
        '*******************************************************************

        'ImportacaoDestinoCampo/Historico Bancario (cdTabela = 20)

        glbSQL = "Delete * from ImportacaoDestinoCampo where cdTabela = 20"
        ' Clears table 20 first.
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico Bancario (cdTabela = 20)
        '(cdCampo = 1)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Matrícula, width 7.
        glbSQL = glbSQL & " values (20.00,1.00,'>0',7.00,'Matrícula',4.00,'cdMatricula')"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico Bancario(cdTabela = 20)
        '(cdCampo = 2)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Contract sequence, width 3.
        glbSQL = glbSQL & " values (20.00,2.00,'>0',3.00,'Seq. Contrato',4.00,'sqContrato')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico Bancario(cdTabela = 20)
        '(cdCampo = 3)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' History date with a single-space argument.
        glbSQL = glbSQL & " values (20.00,3.00,' ',10.00,'Data do Histórico',8.00,'dtHistorico')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico Bancario(cdTabela = 20)
        '(cdCampo = 4)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Bank number, width 7, '>0'.
        glbSQL = glbSQL & " values (20.00,4.00,'>0',7.00,'Banco da Conta Corrente',4.00,'nrBancoCC')"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico Bancario(cdTabela = 20)
        '(cdCampo = 5)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Agency number, width 7, '>0'.
        glbSQL = glbSQL & " values (20.00,5.00,'>0',7.00,'Agência da Conta Corrente',4.00,'nrAgenciaCC')"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico Bancario(cdTabela = 20)
        '(cdCampo = 6)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Account number as text: 'alfabranco', width 12, tpCampo 12.
        glbSQL = glbSQL & " values (20.00,6.00,'alfabranco',12.00,'Conta Corrente',12.00,'NrContaCorrente')"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico Bancario(cdTabela = 20)
        '(cdCampo = 7)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Check digit as text, width 2.
        glbSQL = glbSQL & " values (20.00,7.00,'alfabranco',2.00,'Dígito da Conta Corrente',12.00,'DgContaCorrente')"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico Bancario(cdTabela = 20)
        '(cdCampo = 8)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Account type, width 7.
        glbSQL = glbSQL & " values (20.00,8.00,'>0',7.00,'Tipo da Conta Corrente',4.00,'TpContaCC')"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico Bancario(cdTabela = 20)
        '(cdCampo = 9)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Pension type, width 3.
        glbSQL = glbSQL & " values (20.00,9.00,'>0',3.00,'Tipo de Pensão',4.00,'tpPensao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Historico Bancario(cdTabela = 20)
        '(cdCampo = 10)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        ' Beneficiary code, width 3.
        glbSQL = glbSQL & " values (20.00,10.00,'>0',3.00,'Beneficiário',4.00,'cdBeneficiario')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Fills WSRelIntegridadeImporta with reference rules written as
    ''' '(columns)&gt;&gt;Table(columns)', columns separated by semicolons. nrSequencia numbers the
    ''' rules within each nmTabela. AtualizaWSRel0 calls it only after recreating and emptying that
    ''' table, so it always writes into a fresh copy.
    ''' </summary>
    Sub AtualizaTabelaWSRel01()

        '********************************************************************
        '** INDICADOR FUNCIONAL
        '*******************************************************************

        glbSQL = " INSERT INTO WSRelIntegridadeImporta (nmTabela,nrSequencia,dsRelIntegridade)"
        ' The literal is split mid-word; concatenation rejoins it.
        glbSQL = glbSQL & " values ('IndicadorFuncionalFuncionario',1,'(cdMatricula;SqC"
        ' The joined text is '(cdMatricula;SqContrato)>>Funcionario(cdMatricula;SqContrato)'.
        glbSQL = glbSQL & "ontrato)>>Funcionario(cdMatricula;SqContrato)')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Second rule for the same table, sequence 2.
        glbSQL = " INSERT INTO WSRelIntegridadeImporta (nmTabela,nrSequencia,dsRelIntegridade)"
        ' Split mid-word like the first rule.
        glbSQL = glbSQL & " values ('IndicadorFuncionalFuncionario',2,'(cdIndicador;nrS"
        ' Joins to
        ' '(cdIndicador;nrSequencia)>>IndicadorFuncionalSequencia(cdIndicador;nrSequencia)'.
        glbSQL = glbSQL & "equencia)>>IndicadorFuncionalSequencia(cdIndicador;nrSequencia)')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '********************************************************************
        '** EVENTOS FUNCIONAIS
        '*******************************************************************

        glbSQL = " INSERT INTO WSRelIntegridadeImporta (nmTabela,nrSequencia,dsRelIntegridade)"
        ' AtualizaWSRel0 has just removed the EventoFuncional rules from WSRelIntegridade; this
        ' set goes into the import copy.
        glbSQL = glbSQL & " values ('EventoFuncional',1.00,'(cdMatricula;sqContrato)>>Funcionario(cdMatricula;SqContrato)')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO WSRelIntegridadeImporta (nmTabela,nrSequencia,dsRelIntegridade)"
        ' Sequence 2 checks the event code alone against Evento.
        glbSQL = glbSQL & " values ('EventoFuncional',2.00,'(cdEvento)>>Evento(cdEvento)')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO WSRelIntegridadeImporta (nmTabela,nrSequencia,dsRelIntegridade)"
        ' Sequence 3 adds the occurrence to the key, checked against EventoOcorrencia.
        glbSQL = glbSQL & " values ('EventoFuncional',3.00,'(cdEvento;cdOcorrencia)>>EventoOcorrencia(cdEvento;cdOcorrencia)')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO WSRelIntegridadeImporta (nmTabela,nrSequencia,dsRelIntegridade)"
        ' Sequence 4 adds the level, checked against EventoOcorrenciaNivel. Each of the three
        ' rules extends the previous key by one column.
        glbSQL = glbSQL & " values ('EventoFuncional',4.00,'(cdEvento;cdOcorrencia;cdNivel)>>EventoOcorrenciaNivel(cdEvento;cdOcorrencia;cdNivel)')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO WSRelIntegridadeImporta (nmTabela,nrSequencia,dsRelIntegridade)"
        ' The occurrence table itself is checked against Evento.
        glbSQL = glbSQL & " values ('EventoOcorrencia',1.00,'(cdEvento)>>Evento(cdEvento)')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO WSRelIntegridadeImporta (nmTabela,nrSequencia,dsRelIntegridade)"
        ' The text code of an occurrence is checked against Texto.
        glbSQL = glbSQL & " values ('EventoOcorrencia',2.00,'(cdTexto)>>Texto(CdTexto)')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO WSRelIntegridadeImporta (nmTabela,nrSequencia,dsRelIntegridade)"
        ' Level rows are checked first against Evento.
        glbSQL = glbSQL & " values ('EventoOcorrenciaNivel',1.00,'(cdEvento)>>Evento(cdEvento)')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO WSRelIntegridadeImporta (nmTabela,nrSequencia,dsRelIntegridade)"
        ' Level rows are then checked against EventoOcorrencia on the two-column key.
        glbSQL = glbSQL & " values ('EventoOcorrenciaNivel',2.00,'(cdEvento;cdOcorrencia)>>EventoOcorrencia(cdEvento;cdOcorrencia)')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '********************************************************************
        '** PESSOA
        '*******************************************************************

        glbSQL = " INSERT INTO WSRelIntegridadeImporta (nmTabela,nrSequencia,dsRelIntegridade)"
        ' The Pessoa rules start at sequence 2.
        glbSQL = glbSQL & " values ('Pessoa',2.00,'(SgEstadoNascimento)>>UnidadeFederacao(sgUF)')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO WSRelIntegridadeImporta (nmTabela,nrSequencia,dsRelIntegridade)"
        ' ID-card state checked against the same UnidadeFederacao column as the birth state.
        glbSQL = glbSQL & " values ('Pessoa',3.00,'(SgEstadoIdentidade)>>UnidadeFederacao(sgUF)')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '********************************************************************
        '** MOVIMENTO DE TRANSPORTE
        '*******************************************************************

        glbSQL = " INSERT INTO WsRelIntegridadeImporta (nmTabela,nrSequencia,dsRelIntegridade)"
        ' The table name here is written WsRelIntegridadeImporta. The first rule for transport
        ' movements checks three columns against LinhaTransporte.
        glbSQL = glbSQL & " values ('MovimentoTransporte',1,'(CdLotacao;CdEmpresaTransp"
        ' Joins to
        ' '(CdLotacao;CdEmpresaTransp;CdLinhaTransp)>>LinhaTransporte(CdLotacao;CdEmpresaTransp;CdLinhaTransp)'.
        glbSQL = glbSQL & ";CdLinhaTransp)>>LinhaTransporte(CdLotacao;CdEmpresaTransp;CdLinhaTransp)')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Sequence 2 checks CdLotacao alone.
        glbSQL = " INSERT INTO WsRelIntegridadeImporta (nmTabela,nrSequencia,dsRelIntegridade)"
        glbSQL = glbSQL & " values ('MovimentoTransporte',2,'(CdLotacao)>>Lotacao(cdLota"
        ' Joins to '(CdLotacao)>>Lotacao(cdLotacao)'.
        glbSQL = glbSQL & "cao)')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' The transport rules use sequences 1, 2, 4 and 5.
        glbSQL = " INSERT INTO WsRelIntegridadeImporta (nmTabela,nrSequencia,dsRelIntegridade)"
        glbSQL = glbSQL & " values ('MovimentoTransporte',4,'(CdEmpresaTransp;CdLotacao"
        ' Joins to '(CdEmpresaTransp;CdLotacao)>>EmpresaTransporte(CdEmpresaTransp;CdLotacao)'.
        glbSQL = glbSQL & ")>>EmpresaTransporte(CdEmpresaTransp;CdLotacao)')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO WsRelIntegridadeImporta (nmTabela,nrSequencia,dsRelIntegridade)"
        glbSQL = glbSQL & " values ('MovimentoTransporte',5,'(CdPeriodoTransp;DtRefPerio"
        ' Joins to
        ' '(CdPeriodoTransp;DtRefPeriodo)>>PeriodoTransporte(CdPeriodoTransp;DtRefPeriodo)'.
        glbSQL = glbSQL & "do)>>PeriodoTransporte(CdPeriodoTransp;DtRefPeriodo)')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Only runs UPDATEs of nrTamanhoCampo keyed on cdTabela and cdCampo, so a pair with no row is
    ''' simply not matched. AtualizaWSRel0 calls it after all the seeding routines, so every value
    ''' here overrides any width set earlier for the same field. The section headings do not always
    ''' match the cdTabela in the WHERE clause.
    ''' </summary>
    Sub AtualizaTamanhoCampos()
        '********************************************************************
        '** TAB 1 = GRAU DE INSTRUCAO
        '*******************************************************************

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =7"
        ' No routine in this module inserts table 1 rows, so these six updates reach only rows
        ' already in the database.
        glbSQL = glbSQL & " where cdTabela = 1 and cdCampo =1"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =2"
        ' Width 2 for table 1 field 2.
        glbSQL = glbSQL & " where cdTabela = 1 and cdCampo =2"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =4"
        ' Width 4 for table 1 field 4.
        glbSQL = glbSQL & " where cdTabela = 1 and cdCampo =4"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =1"
        ' Width 1 for table 1 field 5.
        glbSQL = glbSQL & " where cdTabela = 1 and cdCampo =5"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =10"
        ' Width 10 for table 1 field 6.
        glbSQL = glbSQL & " where cdTabela = 1 and cdCampo =6"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =10"
        ' Width 10 for table 1 field 3.
        glbSQL = glbSQL & " where cdTabela = 1 and cdCampo =3"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        '********************************************************************
        '** TAB 2 = PESSOA
        '*******************************************************************

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =50"
        ' Father's name, inserted by AtualizaTabelaImpor01.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =3"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =50"
        ' Mother's name.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =4"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =7"
        ' Matrícula of table 2.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =1"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =2"
        ' Contract sequence of table 2.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =2"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        '********************************************************************
        '** TAB 3 = EVENTO FUNCIONAL
        '*******************************************************************

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =4"
        ' Event code of table 3.
        glbSQL = glbSQL & " where cdTabela = 3 and cdCampo =3"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =4"
        ' Occurrence code of table 3.
        glbSQL = glbSQL & " where cdTabela = 3 and cdCampo =4"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =4"
        ' Level code of table 3.
        glbSQL = glbSQL & " where cdTabela = 3 and cdCampo =5"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =7"
        ' Matrícula of table 3.
        glbSQL = glbSQL & " where cdTabela = 3 and cdCampo =6"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =2"
        ' Contract sequence of table 3.
        glbSQL = glbSQL & " where cdTabela = 3 and cdCampo =7"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =10"
        ' Event date of table 3.
        glbSQL = glbSQL & " where cdTabela = 3 and cdCampo =2"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =50"
        ' Observation of table 3.
        glbSQL = glbSQL & " where cdTabela = 3 and cdCampo =8"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =15"
        ' Person code of table 3.
        glbSQL = glbSQL & " where cdTabela = 3 and cdCampo =1"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        '********************************************************************
        '** TAB 4 = FUNCIONARIO
        '*******************************************************************

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =10"
        ' Last exam date of table 4.
        glbSQL = glbSQL & " where cdTabela = 4 and cdCampo =3"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =10"
        ' Next exam date of table 4.
        glbSQL = glbSQL & " where cdTabela = 4 and cdCampo =4"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =5"
        ' Despite the table 4 heading, this targets cdTabela 2 field 7, the DDD inserted by
        ' AtualizaTabelaImpor01.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =7"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =9"
        ' Targets table 2 field 8; no insert in this module defines that pair.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =8"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =7"
        ' Matrícula of table 4.
        glbSQL = glbSQL & " where cdTabela = 4 and cdCampo =1"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =2"
        ' Contract sequence of table 4.
        glbSQL = glbSQL & " where cdTabela = 4 and cdCampo =2"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =1"
        ' Timesheet flag of table 4.
        glbSQL = glbSQL & " where cdTabela = 4 and cdCampo =5"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =10"
        ' Transport card number.
        glbSQL = glbSQL & " where cdTabela = 4 and cdCampo =7"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =12"
        ' Account number.
        glbSQL = glbSQL & " where cdTabela = 4 and cdCampo =8"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =2"
        ' Account check digit.
        glbSQL = glbSQL & " where cdTabela = 4 and cdCampo =9"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =10"
        ' Exam date.
        glbSQL = glbSQL & " where cdTabela = 4 and cdCampo =10"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =10"
        ' Contract end date.
        glbSQL = glbSQL & " where cdTabela = 4 and cdCampo =11"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =10"
        ' Termination date.
        glbSQL = glbSQL & " where cdTabela = 4 and cdCampo =12"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =3"
        ' Termination reason code.
        glbSQL = glbSQL & " where cdTabela = 4 and cdCampo =15"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =1"
        ' Time-card flag.
        glbSQL = glbSQL & " where cdTabela = 4 and cdCampo =18"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =3"
        ' Bank of the account.
        glbSQL = glbSQL & " where cdTabela = 4 and cdCampo =13"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =4"
        ' Pay slip location.
        glbSQL = glbSQL & " where cdTabela = 4 and cdCampo =6"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        '********************************************************************
        '** TAB 5 = HISTORICO TEMPO DE SERVICO
        '*******************************************************************

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =7"
        ' Matrícula of table 5.
        glbSQL = glbSQL & " where cdTabela = 5 and cdCampo =1"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =2"
        ' Contract sequence of table 5.
        glbSQL = glbSQL & " where cdTabela = 5 and cdCampo =2"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =3"
        ' Employment link code.
        glbSQL = glbSQL & " where cdTabela = 5 and cdCampo =3"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =3"
        ' Harmful agent code.
        glbSQL = glbSQL & " where cdTabela = 5 and cdCampo =4"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =10"
        ' Start date.
        glbSQL = glbSQL & " where cdTabela = 5 and cdCampo =5"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =10"
        ' End date.
        glbSQL = glbSQL & " where cdTabela = 5 and cdCampo =6"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =50"
        ' Company name.
        glbSQL = glbSQL & " where cdTabela = 5 and cdCampo =7"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =50"
        ' Job name.
        glbSQL = glbSQL & " where cdTabela = 5 and cdCampo =8"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =1"
        ' Service-time flag.
        glbSQL = glbSQL & " where cdTabela = 5 and cdCampo =10"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =1"
        ' Time-range flag.
        glbSQL = glbSQL & " where cdTabela = 5 and cdCampo =11"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =50"
        ' From here the heading still reads table 5, but these updates target table 2 fields. This
        ' one widens the e-mail field.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =18"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =8"
        ' Address number.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =27"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =3"
        ' Runs after AtualizaTabelaImpor02_Sol55267 within AtualizaWSRel0, so field 28 (renamed
        ' nmBairro there with width 50) ends up with width 3.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =28"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =7"
        ' Birth city.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =19"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =2"
        ' Birth state, two characters.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =20"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =2"
        ' ID-card state, two characters.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =25"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =3"
        ' Birth country.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =21"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =15"
        ' ID-card issuing body.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =24"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =15"
        ' Address complement.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =26"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =13"
        ' Voter card number.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =5"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =3"
        ' Voting zone.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =6"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =15"
        ' Driving licence number, inserted by AtualizaTabelaImpor02.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =10"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =10"
        ' Licence validity date.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =11"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =14"
        ' Foreign ID number.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =12"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =10"
        ' Foreign ID validity date.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =13"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =15"
        ' Visa type.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =14"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =11"
        ' Foreign work card number.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =15"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =4"
        ' Foreign work card series.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =16"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =10"
        ' Foreign work card issue date.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =17"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =2"
        ' Blood type.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =29"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =1"
        ' Rh factor, one character.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =30"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =15"
        ' Nickname.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =31"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =10"
        ' PIS registration date.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =32"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =10"
        ' Work card issue date.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =33"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =10"
        ' ID card issue date.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =34"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =4"
        ' Licence category.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =35"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =15"
        ' Mobile number.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =36"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =7"
        ' Work card number.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =37"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =5"
        ' Work card series.
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =38"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        '********************************************************************
        '** TAB 7 = FUNDO PREVIDENCIA
        '*******************************************************************

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =7"
        ' Pension fund rows of table 7, inserted by AtualizaTabelaImpor02.
        glbSQL = glbSQL & " where cdTabela = 7 and cdCampo =1"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =2"
        ' Contract sequence of table 7.
        glbSQL = glbSQL & " where cdTabela = 7 and cdCampo =2"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =3"
        ' Fund code.
        glbSQL = glbSQL & " where cdTabela = 7 and cdCampo =3"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =10"
        ' Start date.
        glbSQL = glbSQL & " where cdTabela = 7 and cdCampo =4"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =10"
        ' End date.
        glbSQL = glbSQL & " where cdTabela = 7 and cdCampo =5"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =13"
        ' Registration number.
        glbSQL = glbSQL & " where cdTabela = 7 and cdCampo =6"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        '********************************************************************
        '** TAB 4 = FUNCIONARIO
        '*******************************************************************
        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =3"
        ' Widths for table 4 fields 19 to 22, inserted by AtualizaTabelaImpor03; field 23 keeps
        ' the width from its own insert.
        glbSQL = glbSQL & " where cdTabela = 4 and cdCampo =19"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =4"
        ' Agency for cheques.
        glbSQL = glbSQL & " where cdTabela = 4 and cdCampo =20"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =2"
        ' Account type.
        glbSQL = glbSQL & " where cdTabela = 4 and cdCampo =21"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =4"
        ' Work location.
        glbSQL = glbSQL & " where cdTabela = 4 and cdCampo =22"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        '********************************************************************
        '** TAB 6 = CARGO FUNCAO
        '*******************************************************************

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =4"
        ' Table 6 rows are inserted by AtualizaWSRel0 without a width just before this routine is
        ' called, so these five updates give them widths 4, 6, 30, 4 and 3.
        glbSQL = glbSQL & " where cdTabela = 6 and cdCampo =1"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =6"
        ' Function code.
        glbSQL = glbSQL & " where cdTabela = 6 and cdCampo =2"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =30"
        ' Function description.
        glbSQL = glbSQL & " where cdTabela = 6 and cdCampo =3"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =4"
        ' CBO group.
        glbSQL = glbSQL & " where cdTabela = 6 and cdCampo =4"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =3"
        ' CBO code.
        glbSQL = glbSQL & " where cdTabela = 6 and cdCampo =5"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)


        ' Table 4 field 16, reinserted after the delete in AtualizaWSRel0.
        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =17"
        glbSQL = glbSQL & " where cdTabela = 4 and cdCampo =16"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        ' Table 4 field 17, also reinserted after that delete.
        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =10"
        glbSQL = glbSQL & " where cdTabela = 4 and cdCampo =17"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)
        ' Table 4 field 14, the agency field that AtualizaWSRel0 deletes and AtualizaTabelaImpor01
        ' inserts again.
        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =4"
        glbSQL = glbSQL & " where cdTabela = 4 and cdCampo =14"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        ' Table 5 field 9, the company type.
        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =2"
        glbSQL = glbSQL & " where cdTabela = 5 and cdCampo =9"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        ' Table 2 field 9, the voting section.
        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =4"
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =9"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        ' Table 2 field 22, the reservist card.
        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =15"
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =22"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        ' Table 2 field 23, which by now holds the reservist category rather than the phone
        ' number.
        glbSQL = " update ImportacaoDestinoCampo set nrTamanhoCampo =18"
        glbSQL = glbSQL & " where cdTabela = 2 and cdCampo =23"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Main update routine; its steps must keep this order. The columns come first, because later
    ''' inserts name nrTamanhoCampo and dsArgumento. The rules table is recreated and emptied before
    ''' AtualizaTabelaWSRel01 fills it. Field rows are cleared before the seeding routines reinsert
    ''' them. AtualizaTamanhoCampos follows the seeding, and the final argument updates follow
    ''' IncluiCampos, whose rows they change.
    ''' </summary>
    Sub AtualizaWSRel0()

        ' Campos novos na tabela ImportacaoDestinoCampos
        If Not AuditaBaseDados("GP", "ImportacaoDestinoCampo", "nrTamanhoCampo", "", 0) Then
            ' Runs only when AuditaBaseDados reports nrTamanhoCampo missing. dsArgumento is added
            ' in the same branch, so the code expects both columns to appear together.
            glbSQL = "ALTER TABLE ImportacaoDestinoCampo ADD COLUMN nrTamanhoCampo INTEGER"
            supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

            ' Text column of 50 characters holding the argument strings such as '>0', '=>0',
            ' 'alfa' and 'alfabranco'.
            glbSQL = "ALTER TABLE ImportacaoDestinoCampo ADD COLUMN dsArgumento TEXT(50)"
            supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

            ' The code's own note marks platform 1 as Access.
            If glbPlataforma = 1 Then  'Access
                ' Refreshing the DAO TableDefs collection makes the newly added columns visible to
                ' DAO objects used later in the session.
                CType(glbDataBaseEmpresa.TableDefs, VBLibrary.DAOCollection(Of VBLibrary.DAOTableDef)).Refresh()
            End If
        End If


        ' The import rules table is dropped so it can be rebuilt from the current
        ' WSRELINTEGRIDADE.
        glbSQL = "DROP TABLE WSRELINTEGRIDADEIMPORTA"

        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Platform 3 uses CREATE TABLE ... AS SELECT; the other platforms use SELECT ... INTO.
        ' Both copy the structure and rows of WSRELINTEGRIDADE.
        If glbPlataforma = 3 Then
            glbSQL = "Create Table WsRelIntegridadeImporta as Select * from WSRELINTEGRIDADE"
        Else
            glbSQL = "Select * into WsRelIntegridadeImporta from WSRELINTEGRIDADE"
        End If

        ' Runs whichever copy statement the platform test chose.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Novo tratamento da tabela WsRelIntegridade

        'Excluir todos os registros da tabela importação
        glbSQL = "Delete * from WSRELINTEGRIDADEIMPORTA"
        ' Empties the copy, so only the structure of WSRELINTEGRIDADE carries over and
        ' AtualizaTabelaWSRel01 fills it alone.
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        'ATUALIZACAO DAS TABELAS WSRELINTEGRIDADE
        glbSQL = "Delete * from WSRelIntegridade where nmTabela = 'EventoFuncional'"
        ' Removes the EventoFuncional rules from the main WSRelIntegridade table; the rules for
        ' that table are then written only to the import copy.
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        ' Must follow the delete above, or the rows it writes would be wiped along with the copied
        ' ones.
        AtualizaTabelaWSRel01()

        '********************************************************************
        '** TABELA = IMPORTACAO DESTINO
        '*******************************************************************

        'ImportacaoDestino (cdTabela = 2 ) = Pessoa

        glbSQL = " INSERT INTO ImportacaoDestino (cdTabela,dsTabela)"
        ' Registers the destination tables by code; these cdTabela values are the ones every
        ' ImportacaoDestinoCampo row refers to.
        glbSQL = glbSQL & " values (2.00,'Pessoa')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestino (cdTabela = 3 ) = Evento Funcional

        glbSQL = " INSERT INTO ImportacaoDestino (cdTabela,dsTabela)"
        ' Code 3, the table the EventoFuncional rules apply to.
        glbSQL = glbSQL & " values (3.00,'EventoFuncional')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestino (cdTabela = 4 ) = Funcionario

        glbSQL = " INSERT INTO ImportacaoDestino (cdTabela,dsTabela)"
        ' Code 4, the employee table.
        glbSQL = glbSQL & " values (4.00,'Funcionario')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestino (cdTabela = 5 ) = Historico Tempo de Servico

        glbSQL = " INSERT INTO ImportacaoDestino (cdTabela,dsTabela)"
        ' Code 5, service-time history.
        glbSQL = glbSQL & " values (5.00,'HistoricoTempoServico')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestino (cdTabela = 6 ) = Cargo Funcao

        glbSQL = " INSERT INTO ImportacaoDestino (cdTabela,dsTabela)"
        ' Code 6, whose fields are inserted further down in this procedure.
        glbSQL = glbSQL & " values (6.00,'CargoFuncao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestino (cdTabela = 7 ) = Fundo de Previdencia

        glbSQL = " INSERT INTO ImportacaoDestino (cdTabela,dsTabela)"
        ' Code 7, the pension fund history.
        glbSQL = glbSQL & " values (7.00,'HistoricoFundoPrevidencia')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestino (cdTabela = 8 ) = Evento

        glbSQL = " INSERT INTO ImportacaoDestino (cdTabela,dsTabela)"
        glbSQL = glbSQL & " values (8.00,'Evento')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestino (cdTabela = 9 ) = Evento Ocorrencia

        glbSQL = " INSERT INTO ImportacaoDestino (cdTabela,dsTabela)"
        ' Code 9, whose fields IncluiCampos inserts.
        glbSQL = glbSQL & " values (9.00,'EventoOcorrencia')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestino (cdTabela = 10 ) = Evento Ocorrencia Nivel

        glbSQL = " INSERT INTO ImportacaoDestino (cdTabela,dsTabela)"
        ' Code 10, whose fields IncluiCampos also inserts.
        glbSQL = glbSQL & " values (10.00,'EventoOcorrenciaNivel')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestino (cdTabela = 11 ) = Movimento Transporte

        glbSQL = " INSERT INTO ImportacaoDestino (cdTabela,dsTabela)"
        ' Code 11, rebuilt by AtualizaTabelaImpor03.
        glbSQL = glbSQL & " values (11.00,'MovimentoTransporte')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestino (cdTabela = 12 ) = Avaliacao Funcionario

        glbSQL = " INSERT INTO ImportacaoDestino (cdTabela,dsTabela)"
        ' Code 12 is registered under the name 'AV_Funcionario'.
        glbSQL = glbSQL & " values (12.00,'AV_Funcionario')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestino (cdTabela = 13 ) = Questao Funcionario

        glbSQL = " INSERT INTO ImportacaoDestino (cdTabela,dsTabela)"
        ' Code 13 is registered under the name 'AV_Resposta'.
        glbSQL = glbSQL & " values (13.00,'AV_Resposta')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestino (cdTabela = 14 ) = Indicador Funcional

        glbSQL = " INSERT INTO ImportacaoDestino (cdTabela,dsTabela)"
        ' Code 14, seeded by AtualizaTabelaImpor04.
        glbSQL = glbSQL & " values (14.00,'IndicadorFuncionalFuncionario')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestino (cdTabela = 15 ) = Faixa de Tempo Concessao

        glbSQL = " INSERT INTO ImportacaoDestino (cdTabela,dsTabela)"
        ' Code 15, rebuilt by AtualizaTabelaImpor15.
        glbSQL = glbSQL & " values (15.00,'HistoricoFaixaTempoConcessao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestino (cdTabela = 16 ) = Faixa de Tempo Falta e Afastamento

        glbSQL = " INSERT INTO ImportacaoDestino (cdTabela,dsTabela)"
        ' Code 16 is registered as 'HistoricoFaixaTempo'.
        glbSQL = glbSQL & " values (16.00,'HistoricoFaixaTempo')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        'ImportacaoDestino (cdTabela = 17 ) = Historico Salarial

        glbSQL = " INSERT INTO ImportacaoDestino (cdTabela,dsTabela)"
        ' Code 17, rebuilt by AtualizaTabelaImpor17.
        glbSQL = glbSQL & " values (17.00,'HistoricoSalarial')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        'ImportacaoDestino (cdTabela = 18 ) = Movimento Suplementar

        glbSQL = " INSERT INTO ImportacaoDestino (cdTabela,dsTabela)"
        ' Code 18, rebuilt by AtualizaTabelaImpor18.
        glbSQL = glbSQL & " values (18.00,'MovimentoSuplementar')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestino (cdTabela = 19 ) = Movimento Anotacoes

        glbSQL = " INSERT INTO ImportacaoDestino (cdTabela,dsTabela)"
        ' Code 19, rebuilt by AtualizaTabelaImpor19.
        glbSQL = glbSQL & " values (19.00,'HistoricoAnotacoes')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestino (cdTabela = 20 ) = Movimento Bancario

        glbSQL = " INSERT INTO ImportacaoDestino (cdTabela,dsTabela)"
        ' Code 20, rebuilt by AtualizaTabelaImpor20.
        glbSQL = glbSQL & " values (20.00,'HistoricoBancario')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        '********************************************************************
        '** TABELA = IMPORTACAO DESTINO CAMPOS
        '*******************************************************************

        'ELIMINAR O CEP
        glbSQL = "Delete * from ImportacaoDestinoCampo where cdTabela = 2 and cdCampo = 9"
        ' Frees table 2 field 9 so AtualizaTabelaImpor01 can write the voting section under that
        ' number.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Detalhe Funcionario (cdTabela = 4)
        'Data Assinatura (cdCampo = 16) Data Fim Periodo Aquisitivo (cdCampo = 17)
        glbSQL = "Delete * from ImportacaoDestinoCampo where cdTabela = 4 and (cdCampo = 16 or cdCampo = 17)"
        ' Frees table 4 fields 16 and 17, which AtualizaTabelaImpor01 inserts again.
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = "Delete * from ImportacaoDestinoCampo where cdTabela = 5 and cdCampo = 9"
        ' Frees table 5 field 9 before AtualizaTabelaImpor01 inserts the company type there.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        'Campos na Tabela = Detalhe Funcionario

        'ImportacaoDestinoCampo/Funcionario (cdTabela = 4)
        '14-Agência Conta Corrente (cdCampo = 14)
        glbSQL = "Delete * from ImportacaoDestinoCampo where cdTabela = 4 and cdCampo = 14"
        ' Frees table 4 field 14 before AtualizaTabelaImpor01 inserts the agency field under that
        ' number.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = "Delete * from ImportacaoDestino where cdTabela = 8 "
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Clears every field row of table 8, so the four rows IncluiCampos inserts later are its
        ' only fields.
        glbSQL = "Delete * from ImportacaoDestinoCampo where cdTabela = 8 "
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Must run before AtualizaTabelaImpor02, whose delete of table 2 field 23 replaces the
        ' phone row inserted here.
        AtualizaTabelaImpor01()
        ' Replaces table 2 fields 22 and 23 and seeds table 7.
        AtualizaTabelaImpor02()
        ' Adds table 4 fields 19 to 23 and rebuilds table 11.
        AtualizaTabelaImpor03()
        ' Seeds table 14.
        AtualizaTabelaImpor04()
        ' Rebuilds table 12 and inserts table 13.
        AtualizaTabelaImpor11()
        ' Rebuilds table 15.
        AtualizaTabelaImpor15()
        ' Rebuilds table 16.
        AtualizaTabelaImpor16()
        ' Rebuilds table 17.
        AtualizaTabelaImpor17()
        ' Rebuilds table 18.
        AtualizaTabelaImpor18()
        ' Rebuilds table 19.
        AtualizaTabelaImpor19()
        ' Runs after AtualizaTabelaImpor01 so that table 2 field 28 exists when it is renamed, and
        ' before AtualizaTamanhoCampos, which then resets that field's width.
        AtualizaTabelaImpor02_Sol55267()

        ' Rebuilds table 20.
        AtualizaTabelaImpor20()

        ' Adds table 4 field 25 with its own width of 10 and a single-space argument;
        ' AtualizaTamanhoCampos has no update for it.
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsArgumento,nrTamanhoCampo,dsCampo,tpCampo,nmCampo)"
        glbSQL = glbSQL & " values (4.00,25.00,' ',10.00,'Sigla Conselho Regional',10.00,'dsConselhoRegional')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' Inserts the five table 6 fields without widths; AtualizaTamanhoCampos, called below,
        ' supplies them.
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        glbSQL = glbSQL & " values (6.00,1.00,'Cargo',3.00,'cdCargo')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Function code stored with tpCampo 10.
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        glbSQL = glbSQL & " values (6.00,2.00,'Função',10.00,'cdFuncao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Function description.
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        glbSQL = glbSQL & " values (6.00,3.00,'Descrição',10.00,'dsFuncao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' CBO group.
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        glbSQL = glbSQL & " values (6.00,4.00,'Grupo Cbo Função',10.00,'cdGrupoCboFuncao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' CBO code.
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo)"
        glbSQL = glbSQL & " values (6.00,5.00,'Cbo Função',10.00,'cdCboFuncao')"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '/PARA CORRIGIR O PROBLEMA NO VISUAL BASIC AO TENTAR CRIAR ARQUIVOS ZERO KM DE TEMPLATE
        glbSQL = "update ImportacaoDestinoCampo set tpCampo = 10 where cdTabela = 2 and cdCampo = 22"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Keeps the origin-side definition of table 2 field 22 on the same tpCampo as the
        ' destination side.
        glbSQL = "update ImportacaoOrigemCampo set tpCampo = 10 where cdTabela = 2 and cdCampo = 22"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Aligns the origin-side table 5 field 9 with the destination row AtualizaTabelaImpor01
        ' inserted: tpCampo 3 and nmCampo 'cdTipoEmpresa'.
        glbSQL = "update ImportacaoOrigemCampo set tpCampo = 3, nmCampo = 'cdTipoEmpresa' where cdTabela = 5 and cdCampo = 9"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Runs after every seeding routine so its widths are the final ones, including the width 3
        ' that replaces 50 on table 2 field 28.
        AtualizaTamanhoCampos()

        ' Must come before the argument updates below, which match rows of tables 8, 9 and 10 that
        ' only exist once IncluiCampos has inserted them.
        IncluiCampos()

        'ImportacaoDestinoCampo/Evento (cdTabela = 8)
        '3-Natureza Evento (cdCampo = 3)
        glbSQL = " update ImportacaoDestinoCampo set dsArgumento = 'P,C'"
        ' Stores 'P,C' on the event nature field; its label names Pessoal and Contratual.
        glbSQL = glbSQL & " where cdTabela = 8 and cdCampo =3"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Evento (cdTabela = 8)
        '4-FichaRegistro (cdCampo = 4)
        glbSQL = " update ImportacaoDestinoCampo set dsArgumento = 'S,N'"
        ' Stores 'S,N' on the registration-card flag, whose label asks S/N.
        glbSQL = glbSQL & " where cdTabela = 8 and cdCampo =4"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Evento Ocorrencia (cdTabela = 9)
        '5-Codigo Texto (cdCampo = 5)
        glbSQL = " update ImportacaoDestinoCampo set dsArgumento = '=>0'"
        ' Stores '=>0' on the text code of table 9.
        glbSQL = glbSQL & " where cdTabela = 9 and cdCampo =5"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        ' ALFA
        ' Mudando a Tabela Evento
        glbSQL = " update ImportacaoDestinoCampo set dsArgumento = 'alfa'"
        ' Event description of table 8 gets argument 'alfa'.
        glbSQL = glbSQL & " where cdTabela = 8 and cdCampo =2"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        ' ALFA
        ' Mudando a Tabela Evento Ocorrencia
        glbSQL = " update ImportacaoDestinoCampo set dsArgumento = 'alfa'"
        ' Occurrence description of table 9 gets argument 'alfa'.
        glbSQL = glbSQL & " where cdTabela = 9 and cdCampo =3"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        ' ALFA
        ' Mudando a Tabela Evento Ocorrencia Nivel
        glbSQL = " update ImportacaoDestinoCampo set dsArgumento = 'alfa'"
        ' Level description of table 10 gets argument 'alfa'.
        glbSQL = glbSQL & " where cdTabela = 10 and cdCampo =4"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        ' >0
        glbSQL = " update ImportacaoDestinoCampo set dsArgumento = '>0'"
        ' Cycle months of table 9 gets '>0'.
        glbSQL = glbSQL & " where cdTabela = 9 and cdCampo =4"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set dsArgumento = '>0'"
        ' Event code of table 8 gets '>0'.
        glbSQL = glbSQL & " where cdTabela = 8 and cdCampo =1"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set dsArgumento = '>0'"
        ' Occurrence code of table 9 gets '>0'.
        glbSQL = glbSQL & " where cdTabela = 9 and cdCampo =2"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set dsArgumento = '>0'"
        ' Level code of table 10 gets '>0'.
        glbSQL = glbSQL & " where cdTabela = 10 and cdCampo =3"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set dsArgumento = 'alfabranco'"
        ' Writes again the 'alfabranco' that AtualizaTabelaImpor03 already inserted for table 11
        ' field 1.
        glbSQL = glbSQL & " where cdTabela = 11 and cdCampo =1"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

        glbSQL = " update ImportacaoDestinoCampo set dsArgumento = '=>0'"
        ' Table 3 field 1, the person code from AtualizaTabelaImpor01, gets '=>0'.
        glbSQL = glbSQL & " where cdTabela = 3 and cdCampo =1"
        supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' Inserts the fields of tables 8, 9 and 10 with their widths, leaving dsArgumento empty.
    ''' AtualizaWSRel0 fills the arguments right after calling this. Only table 8 is cleared
    ''' beforehand; tables 9 and 10 are not deleted before these inserts.
    ''' </summary>
    Sub IncluiCampos()


        '********************************************************************
        '** TABELA = EVENTO
        '*******************************************************************
        'ImportacaoDestinoCampo/Evento (cdTabela = 8)
        '1-Codigo do Evento (cdCampo = 1)

        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo)"
        ' nrTamanhoCampo is last in these column lists, so the trailing 4 is the width.
        glbSQL = glbSQL & " values (8,1,'Cód. Evento',3,'cdEvento',4)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Evento (cdTabela = 8)
        '2-Descricao do Evento (cdCampo = 2)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo)"
        ' Description, width 50.
        glbSQL = glbSQL & " values (8,2,'Descrição',10,'dsEvento',50)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Evento (cdTabela = 8)
        '3-Natureza Evento (cdCampo = 3)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo)"
        ' The literal is split mid-word; the joined column name is 'inNaturezaEvento'.
        glbSQL = glbSQL & " values (8,3,'Natureza do Evento(Pessoal/Contratual)',10,'in"
        ' Completes the name; the width is 1, one letter such as the P or C set as its argument
        ' later.
        glbSQL = glbSQL & "NaturezaEvento',1)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Evento (cdTabela = 8)
        '4-FichaRegistro (cdCampo = 4)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo)"
        ' Split mid-word; the joined column name is 'inFichaRegistro'.
        glbSQL = glbSQL & " values (8,4,'Mostra na FichaRegistro(S/N)',10,'inFichaRegis"
        ' Completes the name with width 1.
        glbSQL = glbSQL & "tro',1)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '********************************************************************
        '** TABELA = EVENTO OCORRENCIA
        '*******************************************************************

        'ImportacaoDestinoCampo/Evento Ocorrencia (cdTabela = 9)
        '1-Codigo do Evento (cdCampo = 1)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo)"
        ' Table 9 repeats the event code with the same width of 4.
        glbSQL = glbSQL & " values (9,1,'Cód. Evento',3,'cdEvento',4)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Evento Ocorrencia (cdTabela = 9)
        '2-Codigo Ocorrencia (cdCampo = 2)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo)"
        ' Occurrence code, width 4.
        glbSQL = glbSQL & " values (9,2,'Cód. Ocorrência',3,'cdOcorrencia',4)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Evento Ocorrencia (cdTabela = 9)
        '3-Descricao Ocorrencia (cdCampo = 3)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo)"
        ' Description, width 50.
        glbSQL = glbSQL & " values (9,3,'Descrição',10,'dsOcorrencia',50)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Evento Ocorrencia (cdTabela = 9)
        '4-Numero Ciclo (cdCampo = 4)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo)"
        ' Months in the cycle, width 3.
        glbSQL = glbSQL & " values (9,4,'Nr. Meses Ciclo',3,'nrCiclo',3)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Evento Ocorrencia (cdTabela = 9)
        '5-Codigo Texto (cdCampo = 5)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo)"
        ' Text code, width 3; the EventoOcorrencia rule checks it against Texto.
        glbSQL = glbSQL & " values (9,5,'Cód. Texto',3,'cdTexto',3)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        '********************************************************************
        '** TABELA = EVENTO OCORRENCIA NIVEL
        '*******************************************************************

        'ImportacaoDestinoCampo/Evento Ocorrencia Nivel (cdTabela = 10)
        '1-Codigo do Evento (cdCampo = 1)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo)"
        ' Table 10 starts with the same event code, width 4.
        glbSQL = glbSQL & " values (10,1,'Cód. Evento',3,'cdEvento',4)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Evento Ocorrencia Nivel (cdTabela = 10)
        '2-Codigo da Ocorrencia (cdCampo = 2)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo)"
        ' Occurrence code, width 4.
        glbSQL = glbSQL & " values (10,2,'Cód.Ocorrência',3,'cdOcorrencia',4)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Evento Ocorrencia Nivel (cdTabela = 10)
        '3-Codigo do Nivel (cdCampo = 3)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo)"
        ' Level code, width 4.
        glbSQL = glbSQL & " values (10,3,'Cód.Nível',3,'cdNivel',4)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'ImportacaoDestinoCampo/Evento Ocorrencia Nivel (cdTabela = 10)
        '4-Descricao do Nivel (cdCampo = 4)
        glbSQL = " INSERT INTO ImportacaoDestinoCampo (cdTabela,cdCampo,dsCampo,tpCampo,nmCampo,nrTamanhoCampo)"
        ' Level description, width 50.
        glbSQL = glbSQL & " values (10,4,'Descrição',10,'dsNivel',50)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

End Module
