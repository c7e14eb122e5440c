' Seeds two lookup tables with fixed rows, using literal SQL INSERT statements run one at a time.
' Atualiza_FD_TipoDocumento1 builds a two-level tree of document types in FD_TipoDocumento.
' Atualiza_FD_FormataDocumento1 registers document templates in FD_FormataDocumento, and each
' template's cdTipoDocumento matches the short code that the first sub gives to a second-level
' type. Both subs write each statement into the shared global glbSQL and pass it to supExecutaSQL
' with glbDataBaseODBC. The first statement that reports failure ends the application through
' VB6Methods.ApplicationExit6. Neither sub calls the other or checks for existing rows, so the
' order of calls and any repeat run are left to the caller.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Module modCAMPOSFD

    ''' <summary>
    ''' Inserts eleven rows forming a two-level hierarchy. Three-character codes carry inNatureza
    ''' 'S' and nrNivel 1, and six-character codes carry inNatureza 'A' and nrNivel 2; each
    ''' six-character code repeats its parent's three characters. For example, '002003' sits under
    ''' '002' with the suffix '003' and level 2. cdTipoDocumentoReduzido numbers every row from 1 to
    ''' 11 in insertion order across both levels, and these short numbers are what
    ''' FD_FormataDocumento stores as cdTipoDocumento.
    ''' </summary>
    Public Sub Atualiza_FD_TipoDocumento1()


        ' Each line assigns glbSQL and runs it at once. If supExecutaSQL returns False the
        ' application exits immediately, and nothing in this sub undoes the rows already inserted.
        glbSQL = " INSERT INTO FD_TipoDocumento (cdTipoDocumento,dsTipoDocumento,inNatureza,cdTipoDocumentoReduzido,nrNivel) values ('001','Pessoa','S','1','1')" : If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        ' '001001' takes reduced code 2, which Atualiza_FD_FormataDocumento1 uses as the type of
        ' its Relação de Documentos template.
        glbSQL = " INSERT INTO FD_TipoDocumento (cdTipoDocumento,dsTipoDocumento,inNatureza,cdTipoDocumentoReduzido,nrNivel) values ('001001','Relação de Documentos','A','2','2')" : If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' Second root '002' with six children, which take reduced codes 4 through 9. Every one of
        ' those six codes reappears as a template type in Atualiza_FD_FormataDocumento1.
        glbSQL = " INSERT INTO FD_TipoDocumento (cdTipoDocumento,dsTipoDocumento,inNatureza,cdTipoDocumentoReduzido,nrNivel) values ('002','Funcionário','S','3','1')" : If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = " INSERT INTO FD_TipoDocumento (cdTipoDocumento,dsTipoDocumento,inNatureza,cdTipoDocumentoReduzido,nrNivel) values ('002001','Contratos de Trabalho','A','4','2')" : If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = " INSERT INTO FD_TipoDocumento (cdTipoDocumento,dsTipoDocumento,inNatureza,cdTipoDocumentoReduzido,nrNivel) values ('002002','Documentos Admissionais','A','5','2')" : If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = " INSERT INTO FD_TipoDocumento (cdTipoDocumento,dsTipoDocumento,inNatureza,cdTipoDocumentoReduzido,nrNivel) values ('002003','Avaliação de Desempenho','A','6','2')" : If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = " INSERT INTO FD_TipoDocumento (cdTipoDocumento,dsTipoDocumento,inNatureza,cdTipoDocumentoReduzido,nrNivel) values ('002004','Documentos Diversos','A','7','2')" : If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        ' Unlike the rows above, cdTipoDocumentoReduzido and nrNivel are written as unquoted
        ' numeric literals here and on the next line, not as quoted text.
        glbSQL = " INSERT INTO FD_TipoDocumento (cdTipoDocumento,dsTipoDocumento,inNatureza,cdTipoDocumentoReduzido,nrNivel) VALUES ('002005','Ficha Financeira Parametrizado','A',8,2)" : If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = " INSERT INTO FD_TipoDocumento (cdTipoDocumento,dsTipoDocumento,inNatureza,cdTipoDocumentoReduzido,nrNivel) VALUES ('002006','Períodos e Concessão de Férias','A',9,2)" : If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        ' Third root '003' with a single child. The child '003001' gets reduced code 11, which is
        ' the cdTipoDocumento of the Concurso Classificação template inserted last in
        ' Atualiza_FD_FormataDocumento1.
        glbSQL = " INSERT INTO FD_TipoDocumento (cdTipoDocumento,dsTipoDocumento,inNatureza,cdTipoDocumentoReduzido,nrNivel) values ('003','Outros Cadastros','S','10','1')" : If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        glbSQL = " INSERT INTO FD_TipoDocumento (cdTipoDocumento,dsTipoDocumento,inNatureza,cdTipoDocumentoReduzido,nrNivel) values ('003001','Concurso Classificação','A','11','2')" : If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

    End Sub

    ''' <summary>
    ''' Inserts 27 template rows, each identified by the pair cdTipoDocumento and nrDocumento, and
    ''' no pair repeats. nrDocumento counts up from 1 within each type; type '7', for example, holds
    ''' documents 1 through 9, so a new template of that type would take 10. The inserts do not
    ''' follow key order: '4','2' comes after the type '5' rows, and '6','3' comes before '6','2'.
    ''' </summary>
    Public Sub Atualiza_FD_FormataDocumento1()
        ' Each insert starts with a plain assignment of the column list, which discards the
        ' previous statement still held in glbSQL. Appending here instead would chain two INSERTs
        ' into one string.
        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                 "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        ' Values follow the column list position by position. nrSequencia is '0' and
        ' inTipoFormatacao is '1' on every row. dsQuerysUtilizadas is a run of numbers, each
        ' wrapped in angle brackets; here it is ' <1>', with one entry, and most rows begin it
        ' with a space.
        glbSQL = glbSQL & " values ('2','1','0','Relação de Documentos','Doc','RELDOC','1','8.0','01/01/1998','06/03/2002','8',' <1>','2','-1')"
        ' supExecutaSQL is tested as a Boolean, and only a False result stops the run. This sub
        ' shows no message of its own before exiting.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                 "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        ' Type '4' is the reduced code of 'Contratos de Trabalho'. Its three templates take
        ' nrDocumento 1, then 3, and later 2, further down the sub.
        glbSQL = glbSQL & " values ('4','1','0','Contrato de Trabalho Prazo Determinado','Doc','CONTDET','1','6.0','01/01/1998','09/09/1999','27',' <1><2><4><6><7><10><17><23><9999>','24','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                 "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        glbSQL = glbSQL & " values ('4','3','0','Contrato de Trabalho Prazo Indeterminado','Doc','CONTINDE','1','6.0','01/01/1998','09/09/1999','13',' <1><6><17><23><9999>','10','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        ' Type '5' is the reduced code of 'Documentos Admissionais'. Its templates take
        ' nrDocumento 1 through 8, ending with Ficha de Registro.
        glbSQL = glbSQL & " values ('5','1','0','Acordo de Compensação de Horas de Trabalho','Doc','ACORDO','1','6.0','01/01/1998','09/09/1999','8',' <1><20><23><9999>','30','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        glbSQL = glbSQL & " values ('5','2','0','Autorização para Desconto em Folha de Pagamento','Doc','AUTORIZA','1','6.0','01/01/1998','09/09/1999','4',' <1><23><9999>','8','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        glbSQL = glbSQL & " values ('5','3','0','Cláusula Automática de Beneficiário','Doc','BENEFICI','1','6.0','01/01/1998','09/09/1999','1',' <1>','1','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        glbSQL = glbSQL & " values ('5','4','0','Declaração Dependentes Imposto de Renda','Doc','DECLAIR','1','6.0','01/01/1998','09/09/1999','7',' <1><4><7><23><9999>','14','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        glbSQL = glbSQL & " values ('5','5','0','Declaração de Salário Família','Doc','DECLASF','1','6.0','01/01/1998','09/09/1999','3',' <1><2>','6','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        glbSQL = glbSQL & " values ('5','6','0','Termo de Responsabilidade de Sigilo Absoluto','Doc','TERSIG','1','6.0','01/01/1998','09/09/1999','3',' <1><2><4>','5','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        glbSQL = glbSQL & " values ('5','7','0','Declaração do Beneficiário do Vale Transporte','Doc','DECLVALE','1','6.0','01/01/1998','09/09/1999','3',' <1><2><4><9999>','9','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        glbSQL = glbSQL & " values ('4','2','0','Contrato de Trabalho Prazo Determinado II','Doc','CTDDETII','1','6.0','01/01/1998','09/09/1999','14',' <1><2><6><17><20><23><9999>','15','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        ' Only row whose inPermiteCopia is '0'; every other row writes '-1', the value VB uses for
        ' True.
        glbSQL = glbSQL & " values ('5','8','0','Ficha de Registro','Doc','FICHAREG','1','6.0','01/01/1998','09/09/1999','15',' <1><2><4><6><7><8><9><10><20><23><9999>','34','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        ' Type '6' holds three templates, and all three share the token list ' <1><2><6><8><24>'.
        glbSQL = glbSQL & " values ('6','1','0','Avaliação','Doc','AVFORM','1','6.0','01/01/1998','09/09/1999','2',' <1><2><6><8><24>','6','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        ' This row, the next one and the Relação de Documentos row are the only ones with
        ' nrVersaoFormatador '8.0' and dtAtualizacaoModeloPadrao '06/03/2002'; every other row
        ' uses '6.0'.
        glbSQL = glbSQL & " values ('6','3','0','Aviso 2 NGD Insuficiente','Doc','AVAVISO2','1','8.0','01/01/1998','06/03/2002','7',' <1><2><6><8><24>','9','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        glbSQL = glbSQL & " values ('6','2','0','Aviso 1 NGD Insuficiente','Doc','AVAVISO1','1','8.0','01/01/1998','06/03/2002','6',' <1><2><6><8><24>','9','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        ' Type '7' is the reduced code of 'Documentos Diversos'. It gathers nine templates,
        ' nrDocumento 1 through 9, spread over most of the rest of this sub.
        glbSQL = glbSQL & " values ('7','1','0','Seguro Desemprego','Doc','SEGDESEM','1','6.0','2005.01.01','02/05/2005','4',' <1><4><6><9><23><33><9999>','42','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        glbSQL = glbSQL & " values ('7','2','0','Requerimento Benefício por Incapacidade','Doc','REQINCAP','1','6.0','2005.01.01','02/05/2005','8',' <1><3><4><23><9999>','31','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        glbSQL = glbSQL & " values ('7','3','0','Certidão de Tempo de Serviço','Doc','CTS','1','6.0','2005.01.01','02/05/2005','16',' <1><23><35><36><37>','18','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                    "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        glbSQL = glbSQL & " values ('7','4','0','Ofício para Autorização de Pagamento','Doc','OFICPAG','1','6.0','2005.01.01','02/05/2005','8',' <23><38><39><40>','14','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        glbSQL = glbSQL & " values ('7','5','0','Certidão de Tempo de Contribuição (MPS-154) ','Doc','CTC','1','6.0','2005.01.01','02/05/2005','16',' <1><2><4><6><8><23><35><36><37><41><42>','56','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                    "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        ' nmSubDiretorio is a single space here, while other rows write 'Doc', or 'Documentos' for
        ' Ficha Financeira.
        glbSQL = glbSQL & " values ('7','6','0','Certidão de Remoção',' ','CTR','1','6.0','2005.01.01','02/05/2005','2',' <1><6><23><37>','7','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        ' Type '8' is the reduced code of 'Ficha Financeira Parametrizado'. Its token list
        ' '<1000>' has no leading space and holds one entry.
        glbSQL = glbSQL & " values ('8','1','0','Ficha Financeira','Documentos','FICHA','1','6.0','2005.01.01','02/05/2005','2','<1000>','7','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        ' This row and the next leave dsQuerysUtilizadas empty and put a single space in
        ' nrTotalCampos, instead of a count.
        glbSQL = glbSQL & " values ('7','7','0', 'Certidão de Tempo de Serviço Imprime Separado','Doc','CTSSEPAR','1','6.0','2005.01.01','02/05/2005','16','',' ','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                    "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        glbSQL = glbSQL & " values ('7','8','0', 'Planilha de Aposentadoria','Doc','CTSSEPAP','1','6.0','2005.01.01','02/05/2005','16','',' ','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()


        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        ' nrDocumento, nrVersaoDocumento and nrTotalCampos go in unquoted here, unlike the quoted
        ' values written for those columns on earlier rows.
        glbSQL = glbSQL & " values ('7', 9,'0', 'Certidão de Tempo de Serviço por Período','Doc','CTLICPRE','1','6.0','2005.01.01','02/05/2005', 1, '<1><6><12><58><60>' ,0,'-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        ' Type '9' is the reduced code of 'Períodos e Concessão de Férias'. Like the two rows
        ' before the previous one, this row leaves the token list empty.
        glbSQL = glbSQL & " values ('9','1','0', 'Comunicação de Férias','Doc','COMUFERI','1','6.0','2012.01.01','02/05/2012','16','',' ','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataDocumento (cdTipoDocumento,nrDocumento,nrSequencia,dsDocumento,nmSubDiretorio,nmArquivoFisico," &
                "inTipoFormatacao,nrVersaoFormatador,nrVersaoModeloPadrao,dtAtualizacaoModeloPadrao,nrVersaoDocumento,dsQuerysUtilizadas,nrTotalCampos,inPermiteCopia)"
        ' Type '11' matches '003001', whose reduced code is 11. Template types in this sub are
        ' exactly the second-level codes 2, 4, 5, 6, 7, 8, 9 and 11, so 10, the code of root
        ' '003', never appears; the same holds for 1 and 3.
        glbSQL = glbSQL & " values ('11','1','0', 'Concurso Classificação','Doc','CONCCLAS','1','6.0','2012.01.01','02/05/2012','16','<64>',' ','-1')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

    End Sub

End Module
