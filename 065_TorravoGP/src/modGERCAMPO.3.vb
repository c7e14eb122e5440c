' Adds a fixed batch of field definitions to CampoBaseDadosGerador, one row per code from 414 to
' 454, by running one INSERT per row through supExecutaSQL on the glbDataBaseODBC connection. Each
' statement is built in the shared global glbSQL from the same fifteen-column list plus a values
' clause, then run at once. If a call returns False, ApplicationExit6 is called, so none of the
' later rows in the sequence is attempted. The rows are grouped: a 'Ponte' row whose
' cdChaveEstrangeira holds the code of the row right after it, followed by that group's fields.
Imports VBLibrary.VB6.Support
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports System.Data.Sql
Imports GP.Extensoes
Imports SULibrary
Imports VBLibrary


Partial Module modGERCAMPO

#Region "Atualizações por Build"

#Region "Tabela de Campos"

    ''' <summary>
    ''' Runs 41 INSERTs in ascending cdCampo order with no gaps from 414 to 454. It does not check
    ''' whether those codes already exist before inserting, and nothing in it undoes earlier inserts
    ''' if a later one fails.
    ''' </summary>
    Private Sub AtualizaTabelaCampo11()
        ''''''''''''''''PROJETO GPWEB''''''''''''''''

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Group header for 415–418: nmBanco 'GP', tpCampo 'N' with width 1 and idRepeticao 'N',
        ' all table and column names set to 'Ponte', and cdChaveEstrangeira '415' pointing at the
        ' next row inserted. Every value, numeric columns included, is a quoted literal, so the
        ' column types in the database decide how each one is converted.
        glbSQL = glbSQL & " values ('414','Histórico Afastamento','GP','Ponte','Ponte','Ponte','N','1','0','415',' ',' ','N','0','0')"
        ' The single-line If with colons is the check used after every insert. supExecutaSQL gets
        ' the statement, 0 and the connection. A False result ends the run through
        ' ApplicationExit6 before glbSQL is rebuilt for the next row.
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        ' glbSQL is overwritten, not appended to, at the start of each block. So only one
        ' statement is ever sent per call, and the previous text is gone by the time the next
        ' values clause is concatenated.
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' First member of the 414 group. tpCampo 'D' with nrTamanho '10' and idRepeticao 'S' is
        ' the pattern used for every date field in this batch, unlike the 'N' used on the Ponte
        ' rows.
        glbSQL = glbSQL & " values ('415','Data Início Afastamento','GP','HistoricoAfastamento','HistoricoAfastamento','dtInicioAfastamento','D','10','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('416','Data Fim Afastamento','GP','HistoricoAfastamento','HistoricoAfastamento','DtFimAfastamento','D','10','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Numeric members in this batch use tpCampo 'N' with nrDecimais '0'. Here the width is
        ' '4'. Other codes such as 438 and 439 use '15', so width varies per field, not per type.
        glbSQL = glbSQL & " values ('417','Código Afastamento','GP','HistoricoAfastamento','HistoricoAfastamento','cdMotivoAfastamento','N','4','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' nmTabela stays 'HistoricoAfastamento' like its siblings, but nmTabelaDB is
        ' 'MotivoAfastamento'. The two columns can differ, with nmTabela tying the row to its
        ' group and nmTabelaDB naming where dsAfastamento lives. Text fields use tpCampo 'A' with
        ' a length, here '30'.
        glbSQL = glbSQL & " values ('418','Descrição Afastamento','GP','HistoricoAfastamento','MotivoAfastamento','dsAfastamento','A','30','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Second Ponte header, for 420–427. Its cdChaveEstrangeira '420' again equals the code of
        ' the row that immediately follows.
        glbSQL = glbSQL & " values ('419','Hist. Tempo Serviço (Pessoa)','GP','Ponte','Ponte','Ponte','N','1','0','420',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The 420 group and the 429 group below both map nmCampo 'dtDe' and 'dtAte'. The
        ' nmTabelaDB value ('HistoricoTempoServico' here, 'HistoricoTempoServicoContr' later) is
        ' what tells them apart.
        glbSQL = glbSQL & " values ('420','Data Início TS','GP','HistoricoTempoServico','HistoricoTempoServico','dtDe','D','10','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('421','Data Termino TS','GP','HistoricoTempoServico','HistoricoTempoServico','dtAte','D','10','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' nrSequencia has the same width of 4 in both time-of-service groups (422 and 431).
        glbSQL = glbSQL & " values ('422','Número Seq. TS','GP','HistoricoTempoServico','HistoricoTempoServico','nrSequencia','N','4','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Unlike the other members, this row has a non-zero cdChaveEstrangeira, '280'. That code
        ' is not one of the rows this routine inserts, so the link points outside this batch.
        glbSQL = glbSQL & " values ('423','Código do Vínculo TS','GP','HistoricoTempoServico','HistoricoTempoServico','cdVinculoEmpregaticio','N','4','0','280',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' cdAgenteNocivo keeps cdChaveEstrangeira '0', like most member rows, so only 423 and 426
        ' in this group carry a reference.
        glbSQL = glbSQL & " values ('424','Código Agente Nocivo TS','GP','HistoricoTempoServico','HistoricoTempoServico','cdAgenteNocivo','N','4','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Text member of the 420 group with length '30'. Compare nmEmpresa at 427, which uses '50'
        ' in the same table.
        glbSQL = glbSQL & " values ('425','Nome Cargo TS','GP','HistoricoTempoServico','HistoricoTempoServico','nmCargo','A','30','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Second referencing member of the group: cdChaveEstrangeira '735', which is also outside
        ' the 414–454 range inserted here.
        glbSQL = glbSQL & " values ('426','Tipo Empresa TS','GP','HistoricoTempoServico','HistoricoTempoServico','cdTipoEmpresa','N','4','0','735',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Last row of the 420 group. The next code, 428, starts a new Ponte header, so the group
        ' covers eight rows (420–427).
        glbSQL = glbSQL & " values ('427','Nome Empresa TS','GP','HistoricoTempoServico','HistoricoTempoServico','nmEmpresa','A','50','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Third Ponte header, for 429–431. Its cdChaveEstrangeira '429' follows the same next-row
        ' rule as 414 → 415 and 419 → 420.
        glbSQL = glbSQL & " values ('428','Hist. Tempo Serviço (Contrato)','GP','Ponte','Ponte','Ponte','N','1','0','429',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' nmTabela and nmTabelaDB are both 'HistoricoTempoServicoContr'. A group is identified by
        ' that name rather than by the shorter 'HistoricoTempoServico' of 420–427.
        glbSQL = glbSQL & " values ('429','Data Início TS Cont.','GP','HistoricoTempoServicoContr','HistoricoTempoServicoContr','dtDe','D','10','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Date pair closing rule as in 421: tpCampo 'D', width '10', idRepeticao 'S'.
        glbSQL = glbSQL & " values ('430','Data Termino TS Cont.','GP','HistoricoTempoServicoContr','HistoricoTempoServicoContr','dtAte','D','10','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Final row of the 429 group, three members in all. The rows that follow are not preceded
        ' by a Ponte header.
        glbSQL = glbSQL & " values ('431','Número Seq. TS Cont.','GP','HistoricoTempoServicoContr','HistoricoTempoServicoContr','nrSequencia','N','4','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' 432 and 433 are standalone Pessoa fields. They have no Ponte header, their idRepeticao
        ' is 'N' rather than 'S', and their cdChaveEstrangeira is '0'.
        glbSQL = glbSQL & " values ('432','Número Celular','GP','Pessoa','Pessoa','nrCelular','A','15','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Text field of length '5' in Pessoa. Like 432, it keeps idRepeticao 'N', the flag value
        ' shared with the Ponte headers and not with the group members.
        glbSQL = glbSQL & " values ('433','Categoria Habilitação','GP','Pessoa','Pessoa','dsCategoriaHabilitacao','A','5','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Fourth header, for 435–454. It has nmTabela and nmTabelaDB 'Ponte' like the others, but
        ' nmCampo is 'AtoLegal' instead of 'Ponte'. Its cdChaveEstrangeira '435' points at the
        ' next row.
        glbSQL = glbSQL & " values ('434','Ato Legal','GP','Ponte','Ponte','AtoLegal','N','1','0','435',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Members of this group all keep nmTabela 'AtoLegal'. nmTabelaDB changes across the run:
        ' MovimentoAtoLegal for 435–445, DocumentoLegal for 446–450, TipoEfetividade for 451–453
        ' and AtoPessoal for 454.
        glbSQL = glbSQL & " values ('435','Data Início Validade','GP','AtoLegal','MovimentoAtoLegal','dtInicioValidade','D','10','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('436','Código Tipo Mov. Ato','GP','AtoLegal','MovimentoAtoLegal','cdTipoMovimentoAto','N','4','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('437','Seq. Movimento','GP','AtoLegal','MovimentoAtoLegal','SqMovimento','N','4','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Numeric codes in this group are mostly width '15' (438, 439, 441, 445, 447). Sequence,
        ' year and occurrence fields use '4'.
        glbSQL = glbSQL & " values ('438','Código Tipo Efetividade','GP','AtoLegal','MovimentoAtoLegal','CdTipoEfetividade','N','15','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('439','Código Tipo Doc. Legal','GP','AtoLegal','MovimentoAtoLegal','CdTipoDocumentoLegal','N','15','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' DtAnoDocumentoLegal is stored with tpCampo 'N' and width '4', not 'D'. Compare
        ' dtAnoOficial at 448, which is typed 'D' with width '10'.
        glbSQL = glbSQL & " values ('440','Ano Doc. Legal','GP','AtoLegal','MovimentoAtoLegal','DtAnoDocumentoLegal','N','4','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('441','Número Doc. Legal','GP','AtoLegal','MovimentoAtoLegal','NrDocumentoLegal','N','15','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('442','Número Ocorrência','GP','AtoLegal','MovimentoAtoLegal','NrOcorrencia','N','4','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('443','Data Final Validade','GP','AtoLegal','MovimentoAtoLegal','DtFinalValidade','D','10','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Text field of length '50', the widest size used for an 'A' field in this batch.
        glbSQL = glbSQL & " values ('444','Código Referência','GP','AtoLegal','MovimentoAtoLegal','CdReferencia','A','50','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Last MovimentoAtoLegal row. From 446 on, nmTabelaDB switches to DocumentoLegal while
        ' nmTabela stays 'AtoLegal'.
        glbSQL = glbSQL & " values ('445','Código Ato Pessoal','GP','AtoLegal','MovimentoAtoLegal','cdAtoPessoal','N','15','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' First DocumentoLegal member. It follows the standard date shape: 'D', width '10',
        ' nrDecimais '0', idRepeticao 'S'.
        glbSQL = glbSQL & " values ('446','Data Publicação','GP','AtoLegal','DocumentoLegal','dtPublicacao','D','10','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('447','Códico Tipo Publicação','GP','AtoLegal','DocumentoLegal','cdTipoPublicacao','N','15','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('448','Data Ano Oficial','GP','AtoLegal','DocumentoLegal','dtAnoOficial','D','10','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' nrOficial is stored as text ('A', width '50') even though its label reads as a number.
        ' Anything reading it gets the 'A' type.
        glbSQL = glbSQL & " values ('449','Número Oficial','GP','AtoLegal','DocumentoLegal','nrOficial','A','50','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('450','Data Emissão Ato','GP','AtoLegal','DocumentoLegal','DtEmissao','D','10','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Start of the TipoEfetividade rows, 451–453, still under the 434 header because nmTabela
        ' remains 'AtoLegal'.
        glbSQL = glbSQL & " values ('451','Descrição Tipo Efetividade','GP','AtoLegal','TipoEfetividade','dsTipoEfetividade','A','0','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('452','Sigla Tipo Efetividade','GP','AtoLegal','TipoEfetividade','SgTipoEfetividade','A','50','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' inTempoServico is numeric with width '4' in TipoEfetividade, next to the two text fields
        ' 451 and 452.
        glbSQL = glbSQL & " values ('453','Indicador Tempo Serviço','GP','AtoLegal','TipoEfetividade','inTempoServico','N','4','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Last insert of the routine and the only AtoPessoal row. If it succeeds, the sub returns
        ' with all 41 rows inserted. If it fails, the rows 414–453 already inserted stay in place
        ' and ApplicationExit6 is called.
        glbSQL = glbSQL & " values ('454','Descrição Ato Pessoal','GP','AtoLegal','AtoPessoal','dsAtoPessoal','A','50','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : Call ApplicationExit6() : End If
    End Sub

#End Region

#End Region

End Module
