' Adds six variable fields, numbered 13 through 18, to two variable types, then records how each
' classification and integration flags each of those fields. Each statement is built in the shared
' glbSQL string and run at once through supCreateRecordset against the company database, with the
' Execucao recordset type and the same connection arguments every time. The work comes in two
' mirrored halves. First come the field definitions for variable type 2 and 42 classification rows
' for integration 2. Then the same six definitions for variable type 1 and 42 rows for integration
' 1. Nothing reads or checks existing data, so calling the sub again repeats every insert, and the
' result then depends on the tables' constraints.
Imports SULibrary

Partial Module AccountingFieldSetup

    ''' <summary>
    ''' Runs 96 INSERT statements in a fixed order and returns nothing: 12 VariavelCampo rows (6
    ''' fields × 2 variable types) and 84 TipoClassificacaoContabilCampo rows (7 classifications × 6
    ''' fields × 2 integrations). The sub has no error handling of its own. Whatever
    ''' supCreateRecordset does with a failed statement decides whether the later inserts still run.
    ''' </summary>
    Public Sub AtualizaCamposContabilizacao()
        'Variavel
        '-70 Unidade Gestora
        '-75 Fornecedor Retencao 
        '-80 Convenio
        '-85 Num. Contrato
        '-90 Id Educacao

        'Criando Novos campos Contabilizacao_Variavel_questor_eplus3

        glbSQL = " INSERT INTO VariavelCampo (cdVariavelTipo,nrVariavelCampo,nrSequencia,idFixoVariavel,cdCampoFixo,dsLabelTela,dsLabelRelatorio,tpCampo,vlTamanhoCampo,vlDecimaisCampo,idObrigatorio,idConsistencia,idLog,vlMinimo,vlMaximo,dsMsgRodape,nrCampoAmarrado,nrFicha,nmTabela,dsIdentificacaoCampo,dsIdentificacaoCampoCP)"
        ' The values line up with the column list by position: variable type 2, field 13, sequence
        ' 65, 'V', fixed code 0, screen label, report label, type 'N', width 5, 0 decimals, three
        ' 'N' flags, range 0 to 99999, a one-space footer message, two zeros, table name, then the
        ' same identification string twice.
        glbSQL += " values (2,13,65,'V',0,'Centro de Custo','CCusto','N',5,0,'N','N','N',0,99999,' ',0,0,'Variavel','Variavel2.Campo13','Variavel2.Campo13')"
        ' glbSQL is a shared global that the next statement overwrites, so each text has to be
        ' executed right after it is built. Reordering a build and its execute would run the wrong
        ' statement or skip one.
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO VariavelCampo (cdVariavelTipo,nrVariavelCampo,nrSequencia,idFixoVariavel,cdCampoFixo,dsLabelTela,dsLabelRelatorio,tpCampo,vlTamanhoCampo,vlDecimaisCampo,idObrigatorio,idConsistencia,idLog,vlMinimo,vlMaximo,dsMsgRodape,nrCampoAmarrado,nrFicha,nmTabela,dsIdentificacaoCampo,dsIdentificacaoCampoCP)"
        ' Sequence numbers grow by 5 per field, so nrSequencia = 65 + 5 × (field − 13); field 14
        ' gives 65 + 5 = 70. For numeric fields vlMaximo is the largest number that fits the
        ' width: width 4 gives 9999, as width 5 gave 99999.
        glbSQL += " values (2,14,70,'V',0,'Unidade Gestora','Uni.Gest.','N',4,0,'N','N','N',0,9999,' ',0,0,'Variavel','Variavel2.Campo14','Variavel2.Campo14')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO VariavelCampo (cdVariavelTipo,nrVariavelCampo,nrSequencia,idFixoVariavel,cdCampoFixo,dsLabelTela,dsLabelRelatorio,tpCampo,vlTamanhoCampo,vlDecimaisCampo,idObrigatorio,idConsistencia,idLog,vlMinimo,vlMaximo,dsMsgRodape,nrCampoAmarrado,nrFicha,nmTabela,dsIdentificacaoCampo,dsIdentificacaoCampoCP)"
        ' Labels are written straight into the SQL as quoted literals, accented characters
        ' included. A label edited to contain an apostrophe would need it doubled, or the
        ' statement would break.
        glbSQL += " values (2,15,75,'V',0,'Fornecedor Retenção','Forn.Ret.','N',5,0,'N','N','N',0,99999,' ',0,0,'Variavel','Variavel2.Campo15','Variavel2.Campo15')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO VariavelCampo (cdVariavelTipo,nrVariavelCampo,nrSequencia,idFixoVariavel,cdCampoFixo,dsLabelTela,dsLabelRelatorio,tpCampo,vlTamanhoCampo,vlDecimaisCampo,idObrigatorio,idConsistencia,idLog,vlMinimo,vlMaximo,dsMsgRodape,nrCampoAmarrado,nrFicha,nmTabela,dsIdentificacaoCampo,dsIdentificacaoCampoCP)"
        ' This is the first 'A' field. Its width is 30, but its vlMaximo is fifteen nines, the
        ' same value field 17 gets with width 16. For these two fields the range does not follow
        ' the width, unlike the numeric fields 13, 14, 15 and 18.
        glbSQL += " values (2,16,80,'V',0,'Convênio','Convênio','A',30,0,'N','N','N',0,999999999999999,' ',0,0,'Variavel','Variavel2.Campo16','Variavel2.Campo16')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO VariavelCampo (cdVariavelTipo,nrVariavelCampo,nrSequencia,idFixoVariavel,cdCampoFixo,dsLabelTela,dsLabelRelatorio,tpCampo,vlTamanhoCampo,vlDecimaisCampo,idObrigatorio,idConsistencia,idLog,vlMinimo,vlMaximo,dsMsgRodape,nrCampoAmarrado,nrFicha,nmTabela,dsIdentificacaoCampo,dsIdentificacaoCampoCP)"
        ' Field 17 is the second 'A' field, with width 16 and sequence 85 (65 + 5 × 4). Every
        ' other value matches field 16 apart from its labels and identification.
        glbSQL += " values (2,17,85,'V',0,'Nr. Contrato','Nr. Contr.','A',16,0,'N','N','N',0,999999999999999,' ',0,0,'Variavel','Variavel2.Campo17','Variavel2.Campo17')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO VariavelCampo (cdVariavelTipo,nrVariavelCampo,nrSequencia,idFixoVariavel,cdCampoFixo,dsLabelTela,dsLabelRelatorio,tpCampo,vlTamanhoCampo,vlDecimaisCampo,idObrigatorio,idConsistencia,idLog,vlMinimo,vlMaximo,dsMsgRodape,nrCampoAmarrado,nrFicha,nmTabela,dsIdentificacaoCampo,dsIdentificacaoCampoCP)"
        ' Last of the six definitions for type 2: width 2 with range 0 to 99, and sequence 90 = 65
        ' + 5 × 5. The field numbers run without gaps from 13 to 18, and the classification rows
        ' below refer to exactly these six numbers through nrCampoObrigatorio.
        glbSQL += " values (2,18,90,'V',0,'Id Educação','Id Edu','N',2,0,'N','N','N',0,99,' ',0,0,'Variavel','Variavel2.Campo18','Variavel2.Campo18')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        'Obrigatoriedade questor
        'campo 13
        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Classification rows for integration 2 start here. cdTipoClassificacao is sent as a
        ' quoted string while the other four values are bare numbers. inDados only takes -1, 0 or
        ' 1 in this sub. cdIndicadorContabil is nonzero only on rows where inDados is 1.
        glbSQL += " values ('2',2,13,-1,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Field 14 gets inDados 1 with indicator 900 in every classification ('1' to '7') of both
        ' integrations. It is the only field flagged the same way everywhere.
        glbSQL += " values ('2',2,14,1,900)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Field 15 is 0 with indicator 0 in classification '2'. Only classification '4' gives it a
        ' different value.
        glbSQL += " values ('2',2,15,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Classification '2' gives -1 to fields 13, 16 and 17. Classification '1' repeats this
        ' exactly, and no other classification uses -1 for these fields.
        glbSQL += " values ('2',2,16,-1,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' The -1 rows always carry indicator 0, as do the 0 rows. Only rows with inDados 1 pair
        ' with 900 or 901.
        glbSQL += " values ('2',2,17,-1,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Field 18 gets 1 with 901 only in classifications '1' and '2'. In '3' to '7' it is 0 with
        ' 0. This is the second nonzero indicator value used in the sub.
        glbSQL += " values ('2',2,18,1,901)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Classification '3' flags only field 14 (1, 900) and leaves fields 13, 15, 16, 17 and 18
        ' at 0. Classifications '5', '6' and '7' repeat this pattern below.
        glbSQL += " values ('3',2,13,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Field 14 again gets 1 and 900, as in classification '2', so both classifications agree
        ' on this field.
        glbSQL += " values ('3',2,14,1,900)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('3',2,15,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' With fields 16 and 17 at 0, the -1 markers seen in classification '2' do not carry over
        ' to '3'.
        glbSQL += " values ('3',2,16,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('3',2,17,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('3',2,18,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Classification '4' starts like '3': field 13 at 0 and field 14 at 1 with 900. It differs
        ' only at field 15.
        glbSQL += " values ('4',2,13,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('4',2,14,1,900)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Field 15 gets -1 only here and in the matching classification '4' row for integration 1.
        ' Every other classification leaves field 15 at 0.
        glbSQL += " values ('4',2,15,-1,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('4',2,16,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('4',2,17,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Field 18 is 0 here, so classification '4' has only one row with inDados 1, field 14.
        glbSQL += " values ('4',2,18,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Classification '5' repeats classification '3' exactly: field 14 is the only nonzero row
        ' among its six.
        glbSQL += " values ('5',2,13,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('5',2,14,1,900)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('5',2,15,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('5',2,16,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('5',2,17,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' This ends classification '5'. The blocks go '2', '3', '4', '5', then '1', '6', '7', so
        ' numeric order does not hold.
        glbSQL += " values ('5',2,18,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)


        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Classification '1' matches classification '2' row for row: -1 for fields 13, 16 and 17,
        ' 1 with 900 for field 14, 0 for field 15, and 1 with 901 for field 18.
        glbSQL += " values ('1',2,13,-1,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('1',2,14,1,900)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('1',2,15,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('1',2,16,-1,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('1',2,17,-1,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Field 18 with 901 also appears in classification '1', so fields 14 and 18 both carry
        ' inDados 1 here, as in '2'.
        glbSQL += " values ('1',2,18,1,901)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Classification '6' follows the '3' and '5' pattern, with only field 14 set to 1 and 900.
        glbSQL += " values ('6',2,13,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('6',2,14,1,900)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('6',2,15,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('6',2,16,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('6',2,17,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('6',2,18,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Classification '7' is the last block for integration 2 and repeats the '3' pattern.
        ' After its six rows, integration 2 has 7 × 6 = 42 rows.
        glbSQL += " values ('7',2,13,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('7',2,14,1,900)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('7',2,15,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('7',2,16,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('7',2,17,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('7',2,18,0,0)"
        ' At this point variable type 2 and integration 2 are complete. Everything below repeats
        ' the same values with variable type 1 and integration 1.
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        'Obrigatoriedade Eplus3

        glbSQL = " INSERT INTO VariavelCampo (cdVariavelTipo,nrVariavelCampo,nrSequencia,idFixoVariavel,cdCampoFixo,dsLabelTela,dsLabelRelatorio,tpCampo,vlTamanhoCampo,vlDecimaisCampo,idObrigatorio,idConsistencia,idLog,vlMinimo,vlMaximo,dsMsgRodape,nrCampoAmarrado,nrFicha,nmTabela,dsIdentificacaoCampo,dsIdentificacaoCampoCP)"
        ' The type 1 definitions are copies of the type 2 rows except for the first column.
        ' Labels, widths, ranges, sequences and the 'Variavel2.CampoNN' identification strings are
        ' identical.
        glbSQL += " values (1,13,65,'V',0,'Centro de Custo','CCusto','N',5,0,'N','N','N',0,99999,' ',0,0,'Variavel','Variavel2.Campo13','Variavel2.Campo13')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO VariavelCampo (cdVariavelTipo,nrVariavelCampo,nrSequencia,idFixoVariavel,cdCampoFixo,dsLabelTela,dsLabelRelatorio,tpCampo,vlTamanhoCampo,vlDecimaisCampo,idObrigatorio,idConsistencia,idLog,vlMinimo,vlMaximo,dsMsgRodape,nrCampoAmarrado,nrFicha,nmTabela,dsIdentificacaoCampo,dsIdentificacaoCampoCP)"
        ' Field 14 for type 1 again has width 4, range 0 to 9999 and sequence 70, so both types
        ' order the new fields the same way.
        glbSQL += " values (1,14,70,'V',0,'Unidade Gestora','Uni.Gest.','N',4,0,'N','N','N',0,9999,' ',0,0,'Variavel','Variavel2.Campo14','Variavel2.Campo14')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO VariavelCampo (cdVariavelTipo,nrVariavelCampo,nrSequencia,idFixoVariavel,cdCampoFixo,dsLabelTela,dsLabelRelatorio,tpCampo,vlTamanhoCampo,vlDecimaisCampo,idObrigatorio,idConsistencia,idLog,vlMinimo,vlMaximo,dsMsgRodape,nrCampoAmarrado,nrFicha,nmTabela,dsIdentificacaoCampo,dsIdentificacaoCampoCP)"
        glbSQL += " values (1,15,75,'V',0,'Fornecedor Retenção','Forn.Ret.','N',5,0,'N','N','N',0,99999,' ',0,0,'Variavel','Variavel2.Campo15','Variavel2.Campo15')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO VariavelCampo (cdVariavelTipo,nrVariavelCampo,nrSequencia,idFixoVariavel,cdCampoFixo,dsLabelTela,dsLabelRelatorio,tpCampo,vlTamanhoCampo,vlDecimaisCampo,idObrigatorio,idConsistencia,idLog,vlMinimo,vlMaximo,dsMsgRodape,nrCampoAmarrado,nrFicha,nmTabela,dsIdentificacaoCampo,dsIdentificacaoCampoCP)"
        ' The 'A' fields keep the fifteen-nines range for type 1, the same as for type 2.
        glbSQL += " values (1,16,80,'V',0,'Convênio','Convênio','A',30,0,'N','N','N',0,999999999999999,' ',0,0,'Variavel','Variavel2.Campo16','Variavel2.Campo16')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO VariavelCampo (cdVariavelTipo,nrVariavelCampo,nrSequencia,idFixoVariavel,cdCampoFixo,dsLabelTela,dsLabelRelatorio,tpCampo,vlTamanhoCampo,vlDecimaisCampo,idObrigatorio,idConsistencia,idLog,vlMinimo,vlMaximo,dsMsgRodape,nrCampoAmarrado,nrFicha,nmTabela,dsIdentificacaoCampo,dsIdentificacaoCampoCP)"
        glbSQL += " values (1,17,85,'V',0,'Nr. Contrato','Nr. Contr.','A',16,0,'N','N','N',0,999999999999999,' ',0,0,'Variavel','Variavel2.Campo17','Variavel2.Campo17')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO VariavelCampo (cdVariavelTipo,nrVariavelCampo,nrSequencia,idFixoVariavel,cdCampoFixo,dsLabelTela,dsLabelRelatorio,tpCampo,vlTamanhoCampo,vlDecimaisCampo,idObrigatorio,idConsistencia,idLog,vlMinimo,vlMaximo,dsMsgRodape,nrCampoAmarrado,nrFicha,nmTabela,dsIdentificacaoCampo,dsIdentificacaoCampoCP)"
        ' Field 18 closes the type 1 definitions with width 2 and range 0 to 99. Its six
        ' definitions come before the integration 1 rows that refer to the same field numbers.
        glbSQL += " values (1,18,90,'V',0,'Id Educação','Id Edu','N',2,0,'N','N','N',0,99,' ',0,0,'Variavel','Variavel2.Campo18','Variavel2.Campo18')"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        'Obrigatoriedade Eplus3
        'campo 13
        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' The integration 1 rows match the integration 2 block cell for cell: same classification
        ' order, same fields, same inDados and indicator values. Only the second value changes
        ' from 2 to 1. A flag changed in one half must be changed in the other too, or the two
        ' integrations will differ.
        glbSQL += " values ('2',1,13,-1,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Field 14 with 1 and 900 again, as in every other classification of both integrations.
        glbSQL += " values ('2',1,14,1,900)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('2',1,15,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('2',1,16,-1,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('2',1,17,-1,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Classification '2' for integration 1 gives field 18 the value 901, the same as in
        ' integration 2.
        glbSQL += " values ('2',1,18,1,901)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Classification '3' for integration 1 leaves every field at 0 except field 14.
        glbSQL += " values ('3',1,13,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('3',1,14,1,900)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('3',1,15,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('3',1,16,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('3',1,17,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('3',1,18,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Classification '4' for integration 1 starts with field 13 at 0, as for integration 2.
        glbSQL += " values ('4',1,13,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('4',1,14,1,900)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Field 15 is -1 only in classification '4', in both halves.
        glbSQL += " values ('4',1,15,-1,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('4',1,16,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('4',1,17,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('4',1,18,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Classification '5' for integration 1 repeats its integration 2 values, with only field
        ' 14 nonzero.
        glbSQL += " values ('5',1,13,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('5',1,14,1,900)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('5',1,15,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('5',1,16,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('5',1,17,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('5',1,18,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)


        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Classification '1' again comes after '5' and matches classification '2': -1 for fields
        ' 13, 16 and 17.
        glbSQL += " values ('1',1,13,-1,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('1',1,14,1,900)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('1',1,15,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('1',1,16,-1,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('1',1,17,-1,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Field 18 with 1 and 901 appears in integration 1 only for classifications '1' and '2',
        ' the same as in integration 2.
        glbSQL += " values ('1',1,18,1,901)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Classification '6' for integration 1 sets only field 14 to a nonzero value.
        glbSQL += " values ('6',1,13,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('6',1,14,1,900)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('6',1,15,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('6',1,16,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('6',1,17,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('6',1,18,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' Classification '7' begins the last six rows of the sub, with the same '3' pattern.
        glbSQL += " values ('7',1,13,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('7',1,14,1,900)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('7',1,15,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('7',1,16,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        glbSQL += " values ('7',1,17,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

        glbSQL = " INSERT INTO TipoClassificacaoContabilCampo (cdTipoClassificacao,cdTipoIntegracao,nrCampoObrigatorio,inDados,cdIndicadorContabil)"
        ' This is the 96th and last statement. Integration 1 now also has 42 rows, with every
        ' classification from '1' to '7' covering all six fields.
        glbSQL += " values ('7',1,18,0,0)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma)

    End Sub
End Module
