Imports SULibrary

Partial Public Class clrParametrizacaoDirf
    Inherits SULibrary.SUControlador
    '--- Objetos de Estrutura (Sempre)
    'Inserir Registro R_B02A.
    Private Sub subInsertFormatacaoArquivo20025()
        'Regitro 3.
        '--- Tipo de Recibo do Declarante na Declaração Original ou Completa (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,86,9005,'Campo Totalizador','000000000000000',15,0,193,2,'N',0,241,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Declarante no(s) Arquivo(s) anterior(es) (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,87,9005,'Campo Totalizador','000000000000000',15,0,208,2,'N',0,242,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Declarante no(s) Arquivo(s) retificado(s) (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,88,9005,'Campo Totalizador','000000000000000',15,0,223,2,'N',0,243,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Declarante indicado como 'Titular', 'Cônjuge', 'Declarante' ou 'Espólio' na Declaração Original ou Completa (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,89,9005,'Campo Totalizador','000000000000000',15,0,238,2,'N',0,241,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Declarante indicado como 'Titular', 'Cônjuge', 'Declarante' ou 'Espólio' no(s) Arquivo(s) anterior(es) (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,90,9005,'Campo Totalizador','000000000000000',15,0,253,2,'N',0,242,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Declarante indicado como 'Titular', 'Cônjuge', 'Declarante' ou 'Espólio' no(s) Arquivo(s) retificado(s) (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,91,9005,'Campo Totalizador','000000000000000',15,0,268,2,'N',0,243,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Cônjuge na Declaração Original ou Completa (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,92,9005,'Campo Totalizador','000000000000000',15,0,283,2,'N',0,241,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Cônjuge no(s) Arquivo(s) anterior(es) (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,93,9005,'Campo Totalizador','000000000000000',15,0,298,2,'N',0,242,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Cônjuge no(s) Arquivo(s) retificado(s) (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,94,9005,'Campo Totalizador','000000000000000',15,0,313,2,'N',0,243,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Dependente do Declarante 1 na Declaração Original ou Completa (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,95,9005,'Campo Totalizador','000000000000000',15,0,328,2,'N',0,241,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Dependente do Declarante 1 no(s) Arquivo(s) anterior(es) (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,96,9005,'Campo Totalizador','000000000000000',15,0,343,2,'N',0,242,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Dependente do Declarante 1 no(s) Arquivo(s) retificados(s) (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,97,9005,'Campo Totalizador','000000000000000',15,0,358,2,'N',0,243,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Dependente do Declarante 2 na Declaração Original ou Completa (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,98,9005,'Campo Totalizador','000000000000000',15,0,373,2,'N',0,241,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Dependente do Declarante 2 no(s) Arquivo(s) anterior(es) (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,99,9005,'Campo Totalizador','000000000000000',15,0,388,2,'N',0,242,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Dependente do Declarante 2 no(s) Arquivo(s) retificados(s) (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,100,9005,'Campo Totalizador','000000000000000',15,0,403,2,'N',0,243,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Dependente do Declarante 3 na Declaração Original ou Completa (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,101,9005,'Campo Totalizador','000000000000000',15,0,418,2,'N',0,241,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Dependente do Declarante 3 no(s) Arquivo(s) anterior(es) (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,102,9005,'Campo Totalizador','000000000000000',15,0,433,2,'N',0,242,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Dependente do Declarante 3 no(s) Arquivo(s) retificados(s) (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,103,9005,'Campo Totalizador','000000000000000',15,0,448,2,'N',0,243,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Dependente do Declarante 4 na Declaração Original ou Completa (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,104,9005,'Campo Totalizador','000000000000000',15,0,463,2,'N',0,241,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Dependente do Declarante 4 no(s) Arquivo(s) anterior(es) (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,105,9005,'Campo Totalizador','000000000000000',15,0,478,2,'N',0,242,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Dependente do Declarante 4 no(s) Arquivo(s) retificados(s) (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,106,9005,'Campo Totalizador','000000000000000',15,0,493,2,'N',0,243,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Dependente do Declarante 5 na Declaração Original ou Completa (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,107,9005,'Campo Totalizador','000000000000000',15,0,508,2,'N',0,241,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Dependente do Declarante 5 no(s) Arquivo(s) anterior(es) (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,108,9005,'Campo Totalizador','000000000000000',15,0,523,2,'N',0,242,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Dependente do Declarante 5 no(s) Arquivo(s) retificados(s) (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,109,9005,'Campo Totalizador','000000000000000',15,0,538,2,'N',0,243,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Dependente do Declarante 6 na Declaração Original ou Completa (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,110,9005,'Campo Totalizador','000000000000000',15,0,553,2,'N',0,241,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Dependente do Declarante 6 no(s) Arquivo(s) anterior(es) (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,111,9005,'Campo Totalizador','000000000000000',15,0,568,2,'N',0,242,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Dependente do Declarante 6 no(s) Arquivo(s) retificados(s) (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,112,9005,'Campo Totalizador','000000000000000',15,0,583,2,'N',0,243,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Espólio na Declaração Original ou Completa (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,113,9005,'Campo Totalizador','000000000000000',15,0,598,2,'N',0,241,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Espólio no(s) Arquivo(s) anterior(es) (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,114,9005,'Campo Totalizador','000000000000000',15,0,613,2,'N',0,242,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Espólio no(s) Arquivo(s) retificados(s) (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,115,9005,'Campo Totalizador','000000000000000',15,0,628,2,'N',0,243,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo da Declaração do Alimentando (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,116,9005,'Campo Totalizador','000000000000000',15,0,643,2,'N',0,244,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo da Declaração do Alimentado (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,117,9005,'Campo Totalizador','000000000000000',15,0,658,2,'N',0,245,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Tipo de Recibo do Fiduciante/Fideicomitente (códigos da tabela 4.2.3).
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,118,9005,'Campo Totalizador','000000000000000',15,0,673,2,'N',0,246,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
        '--- Brancos.
        Call modSUSQL.supCreateRecordset("INSERT INTO FormatacaoArquivoDirf(" &
                                         "[cdFormatacao],[cdTipoFormatacao],[cdTipoRegistro],[nrSequenciaTipoRegistro],[nrSequencia],[cdCampo],[dsCampo],[dsMascaraCampo],[nrTamanhoCampo],[nrLinha],[nrColuna],[nrDecimaisCampo],[tpCampo],[nrRepeticoes],[nrCampoAcumulador],[vlConteudo]) " &
                                         " VALUES(" & locFormatoDestino & ",3,3,0,119,9004,'Brancos',' ',43,0,688,0,'A',0,0,0)",
                                        128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, StatusOFF, modSUSQL.glbPlataforma)
    End Sub

End Class
