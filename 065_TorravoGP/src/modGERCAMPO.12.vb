' Registers field-description rows in the CampoBaseDadosGerador table of the GP database. Each
' routine builds a clsContainerDB on that table in insert mode and clears its Data. It then adds
' rows by calling Data.Insert and assigning every column of the new row, and writes them with
' Executar. Keys are fixed integers that run end to end: AtualizaTabelaCampo24 takes 739 to 754,
' AtualizaTabelaCampo25 takes 755, and AtualizaTabelaCampo26 takes 756 and 757, so a new routine
' must start after the highest key already used. Every routine here catches its exceptions and
' shows them with supSMsgBox instead of rethrowing, so whoever calls it carries on after a
' failure.
Option Strict Off
Option Explicit On
Imports System.Data.SqlClient
Imports SUEvent = SULibrary.SUData_Functions
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports GP.BaseDados
Imports GP.Sistema

Partial Module modGERCAMPO

    ''' <summary>
    ''' Adds sixteen catalog rows in one batch and writes them with a single Executar at the end.
    ''' The rows are one dsTpMovimento row each for HistoricoTempoServico and
    ''' HistoricoTempoServicoContr, one Ponte row, and thirteen columns of
    ''' HISTORICO_TEMPO_SERVICO_REVERSAO.
    ''' </summary>
    Private Sub AtualizaTabelaCampo24()
        ' The container is created outside the Try, and it is set to Nothing only on the path
        ' where nothing threw.
        Dim objContainerDB As New clsContainerDB()
        Dim lngChave As Integer
        ' strTabela is never reset between rows, so every row keeps the last table name assigned
        ' before it. The final dsTpMovimento row therefore lands on
        ' HISTORICO_TEMPO_SERVICO_REVERSAO.
        Dim strTabela As String = ""

        Try

            ' The key starts one below the first key used, because lngChave is incremented before
            ' each row is filled: 738 + 1 = 739 for the first row, up to 754 for the sixteenth.
            lngChave = 738

            ' The container must be initialised on the target table and given its service before
            ' Data is cleared or rows are added.
            objContainerDB.InicializarDB("CampoBaseDadosGerador", modSUSQL.glbDataBaseODBC, 2)
            objContainerDB.Servico = enumContainerDBServico.enuinsert

            ' Clearing Data before the first Insert means the batch sent by Executar holds only
            ' the rows built in this method.
            objContainerDB.Data.DeleteAll()

            ' Each Data.Insert starts a new row, and the assignments that follow fill it, so
            ' Insert must come before a row's column assignments.
            objContainerDB.Data.Insert()

            ' First key: 738 + 1 = 739.
            lngChave += 1

            ' The same table name goes into nmTabela and nmTabelaDB for this row.
            strTabela = "HistoricoTempoServico"

            'campo - dsTpMovimento
            objContainerDB.Data("cdCampo").AsInteger = lngChave
            objContainerDB.Data("dsCampo").AsString = "Tipo de Movimento"
            objContainerDB.Data("nmBanco").AsString = "GP"
            objContainerDB.Data("nmTabela").AsString = strTabela
            objContainerDB.Data("nmTabelaDB").AsString = strTabela
            objContainerDB.Data("nmCampo").AsString = "dsTpMovimento"
            objContainerDB.Data("tpCampo").AsString = "A"
            objContainerDB.Data("nrTamanho").AsInteger = 150
            objContainerDB.Data("nrDecimais").AsInteger = 0
            objContainerDB.Data("cdChaveEstrangeira").AsInteger = 0
            objContainerDB.Data("dsArgumento").AsString = ""
            objContainerDB.Data("dsCamposSql").AsString = ""
            ' Every row in this method sets idRepeticao to S, while AtualizaTabelaCampo25 and
            ' InserirCamposSiopeRegistroContrato set N.
            objContainerDB.Data("idRepeticao").AsString = "S"
            objContainerDB.Data("cdVariavelTipo").AsInteger = 0
            objContainerDB.Data("nrVariavelCampo").AsInteger = 0

            '-----------------------------------------------------------------------------------------------

            objContainerDB.Data.Insert()

            ' Second key: 740.
            lngChave += 1

            ' Same dsTpMovimento column, size 150, registered for the companion table.
            strTabela = "HistoricoTempoServicoContr"

            'campo - dsTpMovimento
            objContainerDB.Data("cdCampo").AsInteger = lngChave
            objContainerDB.Data("dsCampo").AsString = "Tipo de Movimento"
            objContainerDB.Data("nmBanco").AsString = "GP"
            objContainerDB.Data("nmTabela").AsString = strTabela
            objContainerDB.Data("nmTabelaDB").AsString = strTabela
            objContainerDB.Data("nmCampo").AsString = "dsTpMovimento"
            objContainerDB.Data("tpCampo").AsString = "A"
            objContainerDB.Data("nrTamanho").AsInteger = 150
            objContainerDB.Data("nrDecimais").AsInteger = 0
            objContainerDB.Data("cdChaveEstrangeira").AsInteger = 0
            objContainerDB.Data("dsArgumento").AsString = ""
            objContainerDB.Data("dsCamposSql").AsString = ""
            objContainerDB.Data("idRepeticao").AsString = "S"
            objContainerDB.Data("cdVariavelTipo").AsInteger = 0
            objContainerDB.Data("nrVariavelCampo").AsInteger = 0

            ' Assigning strTabela before Insert makes no difference to the result, because the
            ' row's columns are only written after the Insert.
            strTabela = "Ponte"

            objContainerDB.Data.Insert()

            ' Third key: 741.
            lngChave += 1

            'campo - IDPonteHistoricoTempoServicoReversao

            objContainerDB.Data("cdCampo").AsInteger = lngChave
            objContainerDB.Data("dsCampo").AsString = "Histórico de Tempo de Serviço (Reversão)"
            objContainerDB.Data("nmBanco").AsString = "GP"
            objContainerDB.Data("nmTabela").AsString = strTabela
            objContainerDB.Data("nmTabelaDB").AsString = strTabela
            ' nmCampo is taken from strTabela, so nmTabela, nmTabelaDB and nmCampo all read Ponte
            ' for this row.
            objContainerDB.Data("nmCampo").AsString = strTabela
            objContainerDB.Data("tpCampo").AsString = "N"
            ' The Ponte row is numeric with size 1, unlike the other numeric rows, which use sizes
            ' 2 to 7.
            objContainerDB.Data("nrTamanho").AsInteger = 1
            objContainerDB.Data("nrDecimais").AsInteger = 0
            ' 742 is exactly the cdCampo this method gives the DT_DE row that follows (741 + 1).
            ' If the starting key or the row order changes, this literal must change with it.
            objContainerDB.Data("cdChaveEstrangeira").AsInteger = 742
            objContainerDB.Data("dsArgumento").AsString = ""
            objContainerDB.Data("dsCamposSql").AsString = ""
            objContainerDB.Data("idRepeticao").AsString = "S"
            objContainerDB.Data("cdVariavelTipo").AsInteger = 0
            objContainerDB.Data("nrVariavelCampo").AsInteger = 0

            '---------------------------------------------------------------------------------------

            strTabela = "HISTORICO_TEMPO_SERVICO_REVERSAO"

            objContainerDB.Data.Insert()

            ' Key 742, the value the Ponte row points to through cdChaveEstrangeira.
            lngChave += 1

            'campo - DT_DE

            objContainerDB.Data("cdCampo").AsInteger = lngChave
            objContainerDB.Data("dsCampo").AsString = "Data de Início"
            objContainerDB.Data("nmBanco").AsString = "GP"
            objContainerDB.Data("nmTabela").AsString = strTabela
            objContainerDB.Data("nmTabelaDB").AsString = strTabela
            objContainerDB.Data("nmCampo").AsString = "DT_DE"
            objContainerDB.Data("tpCampo").AsString = "D"
            ' Both D-typed rows in this method, DT_DE and DT_ATE, use size 10.
            objContainerDB.Data("nrTamanho").AsInteger = 10
            objContainerDB.Data("nrDecimais").AsInteger = 0
            objContainerDB.Data("cdChaveEstrangeira").AsInteger = 0
            objContainerDB.Data("dsArgumento").AsString = ""
            objContainerDB.Data("dsCamposSql").AsString = ""
            objContainerDB.Data("idRepeticao").AsString = "S"
            objContainerDB.Data("cdVariavelTipo").AsInteger = 0
            objContainerDB.Data("nrVariavelCampo").AsInteger = 0

            objContainerDB.Data.Insert()

            ' Key 743.
            lngChave += 1

            'campo - DT_ATE

            objContainerDB.Data("cdCampo").AsInteger = lngChave
            objContainerDB.Data("dsCampo").AsString = "Data de Fim"
            objContainerDB.Data("nmBanco").AsString = "GP"
            objContainerDB.Data("nmTabela").AsString = strTabela
            objContainerDB.Data("nmTabelaDB").AsString = strTabela
            objContainerDB.Data("nmCampo").AsString = "DT_ATE"
            objContainerDB.Data("tpCampo").AsString = "D"
            objContainerDB.Data("nrTamanho").AsInteger = 10
            objContainerDB.Data("nrDecimais").AsInteger = 0
            objContainerDB.Data("cdChaveEstrangeira").AsInteger = 0
            objContainerDB.Data("dsArgumento").AsString = ""
            objContainerDB.Data("dsCamposSql").AsString = ""
            objContainerDB.Data("idRepeticao").AsString = "S"
            objContainerDB.Data("cdVariavelTipo").AsInteger = 0
            objContainerDB.Data("nrVariavelCampo").AsInteger = 0

            objContainerDB.Data.Insert()

            ' Key 744.
            lngChave += 1

            'campo - CD_VINCULO_EMPREGATICIO

            objContainerDB.Data("cdCampo").AsInteger = lngChave
            objContainerDB.Data("dsCampo").AsString = "Código do Vínculo Empregatício"
            objContainerDB.Data("nmBanco").AsString = "GP"
            objContainerDB.Data("nmTabela").AsString = strTabela
            objContainerDB.Data("nmTabelaDB").AsString = strTabela
            objContainerDB.Data("nmCampo").AsString = "CD_VINCULO_EMPREGATICIO"
            objContainerDB.Data("tpCampo").AsString = "N"
            ' The numeric code columns CD_VINCULO_EMPREGATICIO, CD_AGENTE_NOCIVO and
            ' CD_TIPO_EMPRESA all use size 4 and no decimals.
            objContainerDB.Data("nrTamanho").AsInteger = 4
            objContainerDB.Data("nrDecimais").AsInteger = 0
            objContainerDB.Data("cdChaveEstrangeira").AsInteger = 0
            objContainerDB.Data("dsArgumento").AsString = ""
            objContainerDB.Data("dsCamposSql").AsString = ""
            objContainerDB.Data("idRepeticao").AsString = "S"
            objContainerDB.Data("cdVariavelTipo").AsInteger = 0
            objContainerDB.Data("nrVariavelCampo").AsInteger = 0

            objContainerDB.Data.Insert()

            ' Key 745.
            lngChave += 1

            'campo - CD_AGENTE_NOCIVO

            objContainerDB.Data("cdCampo").AsInteger = lngChave
            objContainerDB.Data("dsCampo").AsString = "Código do Agente Nocivo"
            objContainerDB.Data("nmBanco").AsString = "GP"
            objContainerDB.Data("nmTabela").AsString = strTabela
            objContainerDB.Data("nmTabelaDB").AsString = strTabela
            objContainerDB.Data("nmCampo").AsString = "CD_AGENTE_NOCIVO"
            objContainerDB.Data("tpCampo").AsString = "N"
            objContainerDB.Data("nrTamanho").AsInteger = 4
            objContainerDB.Data("nrDecimais").AsInteger = 0
            objContainerDB.Data("cdChaveEstrangeira").AsInteger = 0
            objContainerDB.Data("dsArgumento").AsString = ""
            objContainerDB.Data("dsCamposSql").AsString = ""
            objContainerDB.Data("idRepeticao").AsString = "S"
            objContainerDB.Data("cdVariavelTipo").AsInteger = 0
            objContainerDB.Data("nrVariavelCampo").AsInteger = 0

            objContainerDB.Data.Insert()

            ' Key 746.
            lngChave += 1

            'campo - NM_CARGO

            objContainerDB.Data("cdCampo").AsInteger = lngChave
            objContainerDB.Data("dsCampo").AsString = "Nome do Cargo"
            objContainerDB.Data("nmBanco").AsString = "GP"
            objContainerDB.Data("nmTabela").AsString = strTabela
            objContainerDB.Data("nmTabelaDB").AsString = strTabela
            objContainerDB.Data("nmCampo").AsString = "NM_CARGO"
            objContainerDB.Data("tpCampo").AsString = "A"
            ' Text sizes vary by column: 30 for NM_CARGO, 50 for NM_EMPRESA, 30 for NR_INSCRICAO
            ' and 4 for DS_TP_INSCRICAO.
            objContainerDB.Data("nrTamanho").AsInteger = 30
            objContainerDB.Data("nrDecimais").AsInteger = 0
            objContainerDB.Data("cdChaveEstrangeira").AsInteger = 0
            objContainerDB.Data("dsArgumento").AsString = ""
            objContainerDB.Data("dsCamposSql").AsString = ""
            objContainerDB.Data("idRepeticao").AsString = "S"
            objContainerDB.Data("cdVariavelTipo").AsInteger = 0
            objContainerDB.Data("nrVariavelCampo").AsInteger = 0

            objContainerDB.Data.Insert()

            ' Key 747.
            lngChave += 1

            'campo - CD_TIPO_EMPRESA

            objContainerDB.Data("cdCampo").AsInteger = lngChave
            objContainerDB.Data("dsCampo").AsString = "Tipo de Empresa"
            objContainerDB.Data("nmBanco").AsString = "GP"
            objContainerDB.Data("nmTabela").AsString = strTabela
            objContainerDB.Data("nmTabelaDB").AsString = strTabela
            objContainerDB.Data("nmCampo").AsString = "CD_TIPO_EMPRESA"
            objContainerDB.Data("tpCampo").AsString = "N"
            objContainerDB.Data("nrTamanho").AsInteger = 4
            objContainerDB.Data("nrDecimais").AsInteger = 0
            objContainerDB.Data("cdChaveEstrangeira").AsInteger = 0
            objContainerDB.Data("dsArgumento").AsString = ""
            objContainerDB.Data("dsCamposSql").AsString = ""
            objContainerDB.Data("idRepeticao").AsString = "S"
            objContainerDB.Data("cdVariavelTipo").AsInteger = 0
            objContainerDB.Data("nrVariavelCampo").AsInteger = 0

            objContainerDB.Data.Insert()

            ' Key 748.
            lngChave += 1

            'campo - NM_EMPRESA

            objContainerDB.Data("cdCampo").AsInteger = lngChave
            objContainerDB.Data("dsCampo").AsString = "Nome da Empresa"
            objContainerDB.Data("nmBanco").AsString = "GP"
            objContainerDB.Data("nmTabela").AsString = strTabela
            objContainerDB.Data("nmTabelaDB").AsString = strTabela
            objContainerDB.Data("nmCampo").AsString = "NM_EMPRESA"
            objContainerDB.Data("tpCampo").AsString = "A"
            objContainerDB.Data("nrTamanho").AsInteger = 50
            objContainerDB.Data("nrDecimais").AsInteger = 0
            objContainerDB.Data("cdChaveEstrangeira").AsInteger = 0
            objContainerDB.Data("dsArgumento").AsString = ""
            objContainerDB.Data("dsCamposSql").AsString = ""
            objContainerDB.Data("idRepeticao").AsString = "S"
            objContainerDB.Data("cdVariavelTipo").AsInteger = 0
            objContainerDB.Data("nrVariavelCampo").AsInteger = 0

            objContainerDB.Data.Insert()

            ' Key 749.
            lngChave += 1

            'campo - NR_DIAS

            objContainerDB.Data("cdCampo").AsInteger = lngChave
            objContainerDB.Data("dsCampo").AsString = "Número de Dias"
            objContainerDB.Data("nmBanco").AsString = "GP"
            objContainerDB.Data("nmTabela").AsString = strTabela
            objContainerDB.Data("nmTabelaDB").AsString = strTabela
            objContainerDB.Data("nmCampo").AsString = "NR_DIAS"
            objContainerDB.Data("tpCampo").AsString = "N"
            ' NR_DIAS is numeric with size 6 and zero decimals.
            objContainerDB.Data("nrTamanho").AsInteger = 6
            objContainerDB.Data("nrDecimais").AsInteger = 0
            objContainerDB.Data("cdChaveEstrangeira").AsInteger = 0
            objContainerDB.Data("dsArgumento").AsString = ""
            objContainerDB.Data("dsCamposSql").AsString = ""
            objContainerDB.Data("idRepeticao").AsString = "S"
            objContainerDB.Data("cdVariavelTipo").AsInteger = 0
            objContainerDB.Data("nrVariavelCampo").AsInteger = 0

            objContainerDB.Data.Insert()

            ' Key 750.
            lngChave += 1

            'campo - DS_TP_INSCRICAO

            objContainerDB.Data("cdCampo").AsInteger = lngChave
            objContainerDB.Data("dsCampo").AsString = "Tipo de Inscrição"
            objContainerDB.Data("nmBanco").AsString = "GP"
            objContainerDB.Data("nmTabela").AsString = strTabela
            objContainerDB.Data("nmTabelaDB").AsString = strTabela
            objContainerDB.Data("nmCampo").AsString = "DS_TP_INSCRICAO"
            objContainerDB.Data("tpCampo").AsString = "A"
            objContainerDB.Data("nrTamanho").AsInteger = 4
            objContainerDB.Data("nrDecimais").AsInteger = 0
            objContainerDB.Data("cdChaveEstrangeira").AsInteger = 0
            objContainerDB.Data("dsArgumento").AsString = ""
            objContainerDB.Data("dsCamposSql").AsString = ""
            objContainerDB.Data("idRepeticao").AsString = "S"
            objContainerDB.Data("cdVariavelTipo").AsInteger = 0
            objContainerDB.Data("nrVariavelCampo").AsInteger = 0

            objContainerDB.Data.Insert()

            ' Key 751.
            lngChave += 1

            'campo - NR_INSCRICAO

            objContainerDB.Data("cdCampo").AsInteger = lngChave
            objContainerDB.Data("dsCampo").AsString = "Inscrição"
            objContainerDB.Data("nmBanco").AsString = "GP"
            objContainerDB.Data("nmTabela").AsString = strTabela
            objContainerDB.Data("nmTabelaDB").AsString = strTabela
            objContainerDB.Data("nmCampo").AsString = "NR_INSCRICAO"
            ' NR_INSCRICAO is typed A, not N, even though its name starts with NR.
            objContainerDB.Data("tpCampo").AsString = "A"
            objContainerDB.Data("nrTamanho").AsInteger = 30
            objContainerDB.Data("nrDecimais").AsInteger = 0
            objContainerDB.Data("cdChaveEstrangeira").AsInteger = 0
            objContainerDB.Data("dsArgumento").AsString = ""
            objContainerDB.Data("dsCamposSql").AsString = ""
            objContainerDB.Data("idRepeticao").AsString = "S"
            objContainerDB.Data("cdVariavelTipo").AsInteger = 0
            objContainerDB.Data("nrVariavelCampo").AsInteger = 0

            objContainerDB.Data.Insert()

            ' Key 752.
            lngChave += 1

            'campo - CD_MATRICULA

            objContainerDB.Data("cdCampo").AsInteger = lngChave
            objContainerDB.Data("dsCampo").AsString = "Matrícula"
            objContainerDB.Data("nmBanco").AsString = "GP"
            objContainerDB.Data("nmTabela").AsString = strTabela
            objContainerDB.Data("nmTabelaDB").AsString = strTabela
            objContainerDB.Data("nmCampo").AsString = "CD_MATRICULA"
            objContainerDB.Data("tpCampo").AsString = "N"
            ' CD_MATRICULA uses size 7, the widest numeric size in this method.
            objContainerDB.Data("nrTamanho").AsInteger = 7
            objContainerDB.Data("nrDecimais").AsInteger = 0
            objContainerDB.Data("cdChaveEstrangeira").AsInteger = 0
            objContainerDB.Data("dsArgumento").AsString = ""
            objContainerDB.Data("dsCamposSql").AsString = ""
            objContainerDB.Data("idRepeticao").AsString = "S"
            objContainerDB.Data("cdVariavelTipo").AsInteger = 0
            objContainerDB.Data("nrVariavelCampo").AsInteger = 0

            objContainerDB.Data.Insert()

            ' Key 753.
            lngChave += 1

            'campo - SQ_CONTRATO

            objContainerDB.Data("cdCampo").AsInteger = lngChave
            objContainerDB.Data("dsCampo").AsString = "Contrato"
            objContainerDB.Data("nmBanco").AsString = "GP"
            objContainerDB.Data("nmTabela").AsString = strTabela
            objContainerDB.Data("nmTabelaDB").AsString = strTabela
            objContainerDB.Data("nmCampo").AsString = "SQ_CONTRATO"
            objContainerDB.Data("tpCampo").AsString = "N"
            ' SQ_CONTRATO uses size 2.
            objContainerDB.Data("nrTamanho").AsInteger = 2
            objContainerDB.Data("nrDecimais").AsInteger = 0
            objContainerDB.Data("cdChaveEstrangeira").AsInteger = 0
            objContainerDB.Data("dsArgumento").AsString = ""
            objContainerDB.Data("dsCamposSql").AsString = ""
            objContainerDB.Data("idRepeticao").AsString = "S"
            objContainerDB.Data("cdVariavelTipo").AsInteger = 0
            objContainerDB.Data("nrVariavelCampo").AsInteger = 0

            '-------------------------------------------------------------------------------------------

            objContainerDB.Data.Insert()

            ' Key 754, the last key here; AtualizaTabelaCampo25 continues at 755.
            lngChave += 1

            'campo - dsTpMovimento
            objContainerDB.Data("cdCampo").AsInteger = lngChave
            objContainerDB.Data("dsCampo").AsString = "Tipo de Movimento"
            objContainerDB.Data("nmBanco").AsString = "GP"
            ' strTabela still holds HISTORICO_TEMPO_SERVICO_REVERSAO, so this dsTpMovimento row
            ' belongs to that table.
            objContainerDB.Data("nmTabela").AsString = strTabela
            objContainerDB.Data("nmTabelaDB").AsString = strTabela
            objContainerDB.Data("nmCampo").AsString = "dsTpMovimento"
            objContainerDB.Data("tpCampo").AsString = "A"
            objContainerDB.Data("nrTamanho").AsInteger = 150
            objContainerDB.Data("nrDecimais").AsInteger = 0
            objContainerDB.Data("cdChaveEstrangeira").AsInteger = 0
            objContainerDB.Data("dsArgumento").AsString = ""
            objContainerDB.Data("dsCamposSql").AsString = ""
            objContainerDB.Data("idRepeticao").AsString = "S"
            objContainerDB.Data("cdVariavelTipo").AsInteger = 0
            objContainerDB.Data("nrVariavelCampo").AsInteger = 0

            ' One call sends all sixteen rows. Its Boolean result is not read here, whereas
            ' AtualizaTabelaCampo25 branches on it.
            objContainerDB.Executar()

            ' Reached only when no exception was raised along the way.
            objContainerDB = Nothing

        Catch ex As Exception

            ' Any exception, whether from initialisation, a column assignment or Executar, ends up
            ' here. The message is built from the VB Err object, which the Catch fills from ex,
            ' and it is shown as critical without being rethrown.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Adds one row, key 755, for sgUF under PosicaoLogradouro. Only if that write reports success
    ''' does it then point the existing row with cdCampo 244 at the same foreign key value, 155.
    ''' </summary>
    Private Sub AtualizaTabelaCampo25()
        Dim objContainerDB As New clsContainerDB()
        Dim lngChave As Integer

        Try

            ' Only one row is added, so the key is used as is and never incremented.
            lngChave = 755

            objContainerDB.InicializarDB("CampoBaseDadosGerador", modSUSQL.glbDataBaseODBC, 2)
            objContainerDB.Servico = enumContainerDBServico.enuinsert

            ' Same order as the other routines: initialise the container, set the service, clear
            ' Data, then Insert before assigning columns.
            objContainerDB.Data.DeleteAll()

            objContainerDB.Data.Insert()

            '-------------------------------------------------------------------------------------------

            Dim strTabela As String = "PosicaoLogradouro"

            'campo - sgUF
            objContainerDB.Data("cdCampo").AsInteger = lngChave
            objContainerDB.Data("dsCampo").AsString = "Sigla da Unidade da Federação"
            objContainerDB.Data("nmBanco").AsString = "GP"
            objContainerDB.Data("nmTabela").AsString = strTabela
            ' This is the only row in this module whose nmTabelaDB differs from nmTabela: the
            ' logical name is PosicaoLogradouro and the DB name is SEM_TABELA.
            objContainerDB.Data("nmTabelaDB").AsString = "SEM_TABELA"
            objContainerDB.Data("nmCampo").AsString = "sgUF"
            objContainerDB.Data("tpCampo").AsString = "A"
            objContainerDB.Data("nrTamanho").AsInteger = 2
            objContainerDB.Data("nrDecimais").AsInteger = 0
            ' 155 is also the value the follow-up update writes into row 244, so both rows carry
            ' the same cdChaveEstrangeira.
            objContainerDB.Data("cdChaveEstrangeira").AsInteger = 155
            objContainerDB.Data("dsArgumento").AsString = ""
            objContainerDB.Data("dsCamposSql").AsString = ""
            ' idRepeticao is N here, unlike the S used throughout AtualizaTabelaCampo24.
            objContainerDB.Data("idRepeticao").AsString = "N"
            objContainerDB.Data("cdVariavelTipo").AsInteger = 0
            objContainerDB.Data("nrVariavelCampo").AsInteger = 0

            ' The update of row 244 runs only when Executar returns True. A failed insert leaves
            ' row 244 unchanged and raises no message from this branch.
            If objContainerDB.Executar() Then
                ' glbSQL is a shared global that is overwritten here, so any earlier text in it is
                ' lost.
                glbSQL = "update CampoBaseDadosGerador set cdChaveEstrangeira = 155 where cdCampo = 244"
                ' If the update reports failure, ApplicationExit6 is called instead of a message
                ' being shown. By then the 755 row has already been written by Executar.
                If Not supExecutaSQL(glbSQL, 0, modSUSQL.glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()
            End If

            ' Reached only on the success path; an exception skips it.
            objContainerDB = Nothing

        Catch ex As Exception

            ' Exceptions are shown as critical messages and swallowed, the same as in
            ' AtualizaTabelaCampo24.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Adds keys 756 and 757, continuing from 755, as two separate calls. Each call builds its own
    ''' container and runs its own Executar, so the first row is already written before the second
    ''' is attempted. If the first call throws, the second is skipped.
    ''' </summary>
    Private Sub AtualizaTabelaCampo26()
        Try
            InserirCamposSiopeRegistroContrato(756, "Situação Profissional", "IN_SITUACAO_PROFISSIONAL")
            ' The column name is passed in lower case and stored exactly as given, whereas
            ' IN_SITUACAO_PROFISSIONAL above is upper case.
            InserirCamposSiopeRegistroContrato(757, "Segmento de Atuação", "in_segmentacao_atuacao")

        Catch ex As Exception
            ' Catches exceptions from either helper call, because the helper has no Try of its
            ' own.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one numeric catalog row, size 2 with no decimals and idRepeticao N, for a column of
    ''' SIOPE_REGISTRO_CONTRATO. The caller supplies the key, label and column name, and any
    ''' exception propagates to the caller.
    ''' </summary>
    Private Sub InserirCamposSiopeRegistroContrato(cdCampo As Integer,
                                                   dsCampo As String,
                                                   nmCampo As String)

        Dim objContainerDB As New clsContainerDB()
        ' lngChave simply holds the caller's key; the row is written with the value passed in.
        Dim lngChave As Integer = cdCampo

        objContainerDB.InicializarDB("CampoBaseDadosGerador", modSUSQL.glbDataBaseODBC, 2)
        objContainerDB.Servico = enumContainerDBServico.enuinsert

        ' The data is cleared on each call, even though every call creates a fresh container.
        objContainerDB.Data.DeleteAll()

        objContainerDB.Data.Insert()

        objContainerDB.Data("cdCampo").AsInteger = lngChave
        objContainerDB.Data("dsCampo").AsString = dsCampo
        objContainerDB.Data("nmBanco").AsString = "GP"
        ' The logical and DB table names are both fixed, so this helper only serves
        ' SIOPE_REGISTRO_CONTRATO.
        objContainerDB.Data("nmTabela").AsString = "SIOPE_REGISTRO_CONTRATO"
        objContainerDB.Data("nmTabelaDB").AsString = "SIOPE_REGISTRO_CONTRATO"
        objContainerDB.Data("nmCampo").AsString = nmCampo
        ' Type and size are the same for every caller; a column needing another type or size
        ' cannot go through this helper unchanged.
        objContainerDB.Data("tpCampo").AsString = "N"
        objContainerDB.Data("nrTamanho").AsInteger = 2
        objContainerDB.Data("nrDecimais").AsInteger = 0
        objContainerDB.Data("cdChaveEstrangeira").AsInteger = 0
        objContainerDB.Data("dsArgumento").AsString = ""
        objContainerDB.Data("dsCamposSql").AsString = ""
        objContainerDB.Data("idRepeticao").AsString = "N"
        objContainerDB.Data("cdVariavelTipo").AsInteger = 0
        objContainerDB.Data("nrVariavelCampo").AsInteger = 0

        ' The Boolean result of Executar is not read, so a failed write goes unnoticed by
        ' AtualizaTabelaCampo26 unless it throws.
        objContainerDB.Executar()

    End Sub
End Module
