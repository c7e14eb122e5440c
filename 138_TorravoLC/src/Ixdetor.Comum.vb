' Holds shared helpers for the bidding module: one reads whether a process takes bids per item or
' per lot, one opens the ODBC database, one creates the USP_ID and USP_IO stored procedures, and
' one checks whether a single session is connected to the database. Each routine builds its SQL in
' the global glbSQL, which the next call overwrites. Each runs it through supCreateRecordset with
' the glbDatabase, glbDataBaseODBC and glbPlataforma globals. funAbreBancoDados is the routine
' that opens the connection those globals use, so it comes before the others. The catalogs queried
' here (sysobjects, master.dbo.sysprocesses) belong to SQL Server.
Option Strict Off
Option Explicit On

Imports [AS].Comum
Imports Newtonsoft.Json
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls.Debug
Imports SUControls
Imports System.Linq
Imports [AS].GridPaginada
Imports [AS].PainelProcesso
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Module modLCLIB


    '********************************************************************************
    '* Rotina.....: funProcuraTipoLance(pardtAnoProcesso, parcdTipoProcesso,        * 
    '*            : parNrProcesso, parCdTipoModalidade)                             * 
    '* Objetivo...: Retorna o tipo de lance do processo.                            * 
    '* Retorno....: I - Item / L - Lote                                             * 
    '********************************************************************************
    Public Function funProcuraTipoLance(ByVal pardtAnoProcesso As String,
                                        ByVal parcdTipoProcesso As String,
                                        ByVal parNrProcesso As String,
                                        ByVal parCdTipoModalidade As String) As String

        Dim rsProcesso As DAORecordset

        ' The result starts as an empty string, so any exit before a row is read returns "".
        Try
            funProcuraTipoLance = ""

            glbSQL = "SELECT inLancePorLote" & " FROM ProcessoLicitatorio"
            ' Each argument goes through Val and then CLng, so only its leading number is used and
            ' a non-numeric text becomes 0. The value is joined into the SQL unquoted; for example
            ' "2023" gives dtAnoProcesso = 2023.
            glbSQL = glbSQL & " WHERE dtAnoProcesso = " & CLng(Val(pardtAnoProcesso))
            glbSQL = glbSQL & " AND cdTipoProcesso = " & CLng(Val(parcdTipoProcesso))
            glbSQL = glbSQL & " AND nrProcesso = " & CLng(Val(parNrProcesso))
            glbSQL = glbSQL & " AND cdtipomodalidade = " & CLng(Val(parCdTipoModalidade))

            ' If the query can't be run, the function leaves quietly and returns "".
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpQuery, glbPlataforma, rsProcesso) Then
                Exit Function
            End If

            ' When no process matches the four keys, the result stays "".
            If Not rsProcesso.EOF Then
                ' A null or 0 flag means bids per item ("I"); any other value, for example 1,
                ' gives bids per lot ("L").
                If IsNull(rsProcesso("inLancePorLote").Value) Or rsProcesso("inLancePorLote").Value = 0 Then
                    funProcuraTipoLance = "I"
                Else
                    funProcuraTipoLance = "L"
                End If
            End If
            rsProcesso.Close()
        Catch ex As Exception
            ' Any exception is shown in a critical message box, and the function returns the value
            ' set so far, normally "".
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Function

    ''' <summary>
    ''' Opens the database named in LCCETIL.INI and ends the application when that fails. On SQL
    ''' Server it also lengthens the query timeout.
    ''' </summary>
    Public Sub funAbreBancoDados()
        On Error GoTo funAbreBanco_Error
        ' On Error Resume Next replaces the handler set on the line above, so errors in the steps
        ' below are passed over instead of jumping to the label.
        On Error Resume Next
        ' Left(..., 2) takes the drive part, such as "C:" from "C:\Apps\LC". Changing drive and
        ' folder makes the application folder current before the INI name is passed without a
        ' path.
        ChDrive(Left(App6.Path, 2))
        ChDir(App6.Path)

        ' Without a database the program can't go on, so the whole application is ended, not just
        ' this routine.
        If Not supAbreBancoDadosODBC("LCCETIL.INI") Then

            Call VBLibrary.VB6Methods.ApplicationExit6()

            Exit Sub
        End If

        If glbPlataforma = tpSQLServer Then
            ' DAO QueryTimeout is given in seconds, so 7200 lets a query run for up to two hours
            ' before it is cancelled.
            glbDataBaseODBC.QueryTimeout = 7200
        Else
            '		Para Access
        End If

        Exit Sub

funAbreBanco_Error:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        Exit Sub

    End Sub

    'Stored Procedure responsável por gravar o ITEM e o OBJETO
    Public Function funCriaSP_ItemObjeto_ItemDespesa(ByVal parVersao As String)

        ' Creates USP_ID and then USP_IO, each only when sysobjects has no object of that name.
        ' With no As clause the result is an Object that holds a Boolean. It becomes True only
        ' after both lookups, and any CREATE they call for, have succeeded.
        Dim rsTabSP As DAORecordset
        funCriaSP_ItemObjeto_ItemDespesa = False

        ' An empty result means the procedure is missing. A procedure that already exists is left
        ' as it is, whatever parVersao is.
        glbSQL = "SELECT name FROM sysobjects where name= 'USP_ID'"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpQuery, glbPlataforma, rsTabSP) Then
            Exit Function
        End If

        If rsTabSP.EOF Then
            ' USP_ID inserts one ItemDespesa row whose columns map one to one onto its parameters.
            glbSQL = " CREATE PROCEDURE USP_ID ("
            glbSQL = glbSQL & " @pardtAnoProcesso   SMALLINT   ,"
            glbSQL = glbSQL & " @parnrProcesso      INT        ,"
            glbSQL = glbSQL & " @parcdTipoProcesso  SMALLINT   ,"
            glbSQL = glbSQL & " @parLote            SMALLINT   ,"
            glbSQL = glbSQL & " @parnrItem          SMALLINT   ,"
            glbSQL = glbSQL & " @parcdMaterial      INT        ,"
            glbSQL = glbSQL & " @parcdDespesa       INT        ,"
            glbSQL = glbSQL & " @parcdFonteRecurso  INT        ,"
            glbSQL = glbSQL & " @parcdAplicacao     INT        ,"
            glbSQL = glbSQL & " @pardtAnoExercicio  SMALLINT   ,"
            glbSQL = glbSQL & " @parqtdeItem        MONEY      ,"
            glbSQL = glbSQL & " @parqtPedidoEmpenho MONEY      ,"
            glbSQL = glbSQL & " @paridAjuste        MONEY"

            ' This threshold appears three times, for the parameter, the column and the value. All
            ' three must change together, or the INSERT column and VALUES lists in the procedure
            ' stop matching.
            If Val(parVersao) >= 5180122 Then
                glbSQL = glbSQL & " ,@VALOR_ESTIMADO  MONEY"
            End If

            glbSQL = glbSQL & " ) AS"
            glbSQL = glbSQL & " INSERT INTO ItemDespesa ("
            glbSQL = glbSQL & " dtAnoProcesso,"
            glbSQL = glbSQL & " nrProcesso,"
            glbSQL = glbSQL & " cdTipoProcesso,"
            glbSQL = glbSQL & " Lote,"
            glbSQL = glbSQL & " nrItem,"
            glbSQL = glbSQL & " cdMaterial,"
            glbSQL = glbSQL & " cdDespesa,"
            glbSQL = glbSQL & " cdFonteRecurso,"
            glbSQL = glbSQL & " cdAplicacao,"
            glbSQL = glbSQL & " dtAnoExercicio,"
            glbSQL = glbSQL & " qtdeItem,"
            glbSQL = glbSQL & " qtPedidoEmpenho,"
            glbSQL = glbSQL & " idAjuste"

            If Val(parVersao) >= 5180122 Then
                glbSQL = glbSQL & " ,VALOR_ESTIMADO "
            End If

            glbSQL = glbSQL & " )"
            glbSQL = glbSQL & " VALUES ("
            glbSQL = glbSQL & " @pardtAnoProcesso   ,"
            glbSQL = glbSQL & " @parnrProcesso      ,"
            glbSQL = glbSQL & " @parcdTipoProcesso  ,"
            glbSQL = glbSQL & " @parLote            ,"
            glbSQL = glbSQL & " @parnrItem          ,"
            glbSQL = glbSQL & " @parcdMaterial      ,"
            glbSQL = glbSQL & " @parcdDespesa       ,"
            glbSQL = glbSQL & " @parcdFonteRecurso  ,"
            glbSQL = glbSQL & " @parcdAplicacao     ,"
            glbSQL = glbSQL & " @pardtAnoExercicio  ,"
            glbSQL = glbSQL & " @parqtdeItem        ,"
            glbSQL = glbSQL & " @parqtPedidoEmpenho ,"
            glbSQL = glbSQL & " @paridAjuste"

            If Val(parVersao) >= 5180122 Then
                glbSQL = glbSQL & " ,@VALOR_ESTIMADO "
            End If

            glbSQL = glbSQL & " )"


            ' If the CREATE fails, the transaction is rolled back and the function returns False.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpSPInsertUpdate, glbPlataforma) Then
                supRollback()
                Exit Function
            End If
        End If

        ' The recordset is closed before the variable is reused for the USP_IO lookup.
        rsTabSP.Close()

        glbSQL = "SELECT name FROM sysobjects where name= 'USP_IO'"

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpQuery, glbPlataforma, rsTabSP) Then
            Exit Function
        End If

        If rsTabSP.EOF Then
            ' USP_IO writes ItemObjeto rows, and its parameter list grows with parVersao.
            glbSQL = " CREATE PROCEDURE USP_IO ("
            glbSQL = glbSQL & " @pardtAnoProcesso       SMALLINT     ,"
            glbSQL = glbSQL & " @parnrProcesso          INT          ,"
            glbSQL = glbSQL & " @parLote                SMALLINT     ,"

            ' The same threshold that adds PERCENTUAL_COTA also widens the lot name parameter from
            ' 50 to 60 characters.
            If Val(parVersao) >= 5170138 Then
                glbSQL = glbSQL & " @parnmLote              VARCHAR(60)  ,"
            Else
                glbSQL = glbSQL & " @parnmLote              VARCHAR(50)  ,"
            End If

            glbSQL = glbSQL & " @parnrItem              SMALLINT     ,"
            glbSQL = glbSQL & " @parcdMaterial          INT          ,"
            glbSQL = glbSQL & " @pardsItemObjeto        TEXT         ,"
            glbSQL = glbSQL & " @pardaItemObjeto        VARCHAR(100) ,"
            glbSQL = glbSQL & " @parqtItemObjeto        MONEY        ,"
            glbSQL = glbSQL & " @parqtMinima            MONEY        ,"
            glbSQL = glbSQL & " @parvlCotacaoItem       MONEY        ,"
            glbSQL = glbSQL & " @pardsPrazoExecucaoItem VARCHAR(255) ,"
            glbSQL = glbSQL & " @parvlLimiteLances      MONEY        ,"
            glbSQL = glbSQL & " @parinFracassado        VARCHAR(1)   ,"
            glbSQL = glbSQL & " @parvlLimiteLote        MONEY        ,"
            glbSQL = glbSQL & " @parcdTipoProcesso      SMALLINT     ,"
            glbSQL = glbSQL & " @cdTipoEntregaProduto   SMALLINT      "

            ' parVersao is compared as a number through Val, and the groups pile up in ascending
            ' order. For example, "5160200" gets the groups for 5150103, 5160102 and 5160200, but
            ' not those from 5160206 onward.
            If Val(parVersao) >= 5150103 Then
                glbSQL = glbSQL & " ,@tipoQuantidade         SMALLINT     "
                glbSQL = glbSQL & " ,@qtMaximaItem           MONEY        "
                glbSQL = glbSQL & " ,@qtMinimaItem           MONEY        "
            End If

            If Val(parVersao) >= 5160102 Then
                glbSQL = glbSQL & " ,@dt_referencia_valor_estimado DATE   "
                glbSQL = glbSQL & " ,@pc_bdi_estimado        MONEY        "
                glbSQL = glbSQL & " ,@pc_encargo_social_estimado  MONEY   "
                glbSQL = glbSQL & " ,@cd_fonte_referencia    VARCHAR(20)  "
                glbSQL = glbSQL & " ,@fk_fonte_referencia    INT          "
            End If

            If Val(parVersao) >= 5160200 Then
                glbSQL = glbSQL & " ,@DS_LOCAL_OBRA_SERVICO VARCHAR(100) "
                glbSQL = glbSQL & " ,@DS_LONGITUDE VARCHAR(100) "
                glbSQL = glbSQL & " ,@DS_LATITUDE VARCHAR(100) "
                glbSQL = glbSQL & " ,@CD_REGIME_CONTRATACAO SMALLINT  "

            End If

            If Val(parVersao) >= 5160206 Then
                glbSQL = glbSQL & " ,@inLC123_06 VARCHAR(1) "
            End If

            If Val(parVersao) >= 5170138 Then
                glbSQL = glbSQL & " ,@PERCENTUAL_COTA MONEY "
            End If

            If Val(parVersao) >= 5180122 Then
                glbSQL = glbSQL & " ,@ID_TIPO_EXECUCAO SMALLINT "
                glbSQL = glbSQL & " ,@ID INT "
            End If

            If Val(parVersao) >= 5180123 Then
                glbSQL = glbSQL & " ,@ID_PROCESSOLICITATORIO INT "
            End If

            If Val(parVersao) >= 5200101 Then
                glbSQL = glbSQL & " ,@NR_SEQUENCIA_PLANILHA_ORCAMENTARIA VARCHAR(15) "
            End If

            If Val(parVersao) >= 5200202 Then
                glbSQL = glbSQL & " ,@LOTE_EXCLUSIVO_ME_EPP  VARCHAR(1)"
            End If

            If Val(parVersao) >= 5210110 Then
                'Incluído em 15/03/2021
                glbSQL = glbSQL & " ,@NR_SEQUENCIA_TCE  INT"
            End If

            glbSQL = glbSQL & " )  AS"

            ' From this threshold on, the procedure becomes an upsert. A positive @ID, such as 15,
            ' updates the row with ID 15, while a null or 0 @ID falls to the INSERT in the ELSE
            ' branch.
            If Val(parVersao) >= 5180199 Then
                glbSQL = glbSQL & " IF COALESCE(@ID, 0) > 0 "
                glbSQL = glbSQL & " BEGIN "
                glbSQL = glbSQL & " " & vbTab & "UPDATE ITEMOBJETO "
                glbSQL = glbSQL & " " & vbTab & "SET nmLote = @parnmLote "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",dsItemObjeto = @pardsItemObjeto "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",daItemObjeto = @pardaItemObjeto "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",qtItemObjeto = @parqtItemObjeto "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",qtMinima = @parqtMinima "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",vlCotacaoItem = @parvlCotacaoItem "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",dsPrazoExecucaoItem = @pardsPrazoExecucaoItem "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",vlLimiteLances = @parvlLimiteLances "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",inFracassado = @parinFracassado "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",vlLimiteLote = @parvlLimiteLote "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",cdTipoEntregaProduto = @cdTipoEntregaProduto "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",TP_QUANTIDADE = @tipoQuantidade "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",QT_MAXIMAITEM = @qtMaximaItem "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",QT_MINIMAITEM = @qtMinimaItem "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",DT_REFERENCIA_VALOR_ESTIMADO = @dt_referencia_valor_estimado "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",PC_BDI_ESTIMADO = @pc_bdi_estimado "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",PC_ENCARGO_SOCIAL_ESTIMADO = @pc_encargo_social_estimado "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",CD_FONTE_REFERENCIA = @cd_fonte_referencia "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",FK_FONTE_REFERENCIA = @fk_fonte_referencia "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",DS_LOCAL_OBRA_SERVICO = @DS_LOCAL_OBRA_SERVICO "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",DS_LONGITUDE = @DS_LONGITUDE "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",DS_LATITUDE = @DS_LATITUDE "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",CD_REGIME_CONTRATACAO = @CD_REGIME_CONTRATACAO "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",inLC123_06 = @inLC123_06 "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",PERCENTUAL_COTA = @PERCENTUAL_COTA "
                glbSQL = glbSQL & " " & vbTab & vbTab & ",ID_TIPO_EXECUCAO = @ID_TIPO_EXECUCAO "
                ' The UPDATE uses parameters from every group up to this threshold without guards
                ' of its own. This block only runs when Val(parVersao) >= 5180199, so all of those
                ' parameters are already declared.
                glbSQL = glbSQL & "         ,ID_PROCESSOLICITATORIO = @ID_PROCESSOLICITATORIO "

                ' Later groups are guarded here again, so the UPDATE never names a parameter the
                ' header left out.
                If Val(parVersao) >= 5200101 Then
                    glbSQL = glbSQL & "         ,NR_SEQUENCIA_PLANILHA_ORCAMENTARIA = @NR_SEQUENCIA_PLANILHA_ORCAMENTARIA "
                End If

                If Val(parVersao) >= 5200202 Then
                    glbSQL = glbSQL & "         ,LOTE_EXCLUSIVO_ME_EPP = @LOTE_EXCLUSIVO_ME_EPP "
                End If

                If Val(parVersao) >= 5210110 Then
                    'Incluído em 15/03/2021
                    glbSQL = glbSQL & "         ,NR_SEQUENCIA_TCE = @NR_SEQUENCIA_TCE"
                End If

                ' The update touches only the row whose ID equals @ID. If no row has that ID,
                ' nothing is written and the INSERT is not tried.
                glbSQL = glbSQL & " " & vbTab & "WHERE ID = @ID "
                glbSQL = glbSQL & " END "
                glbSQL = glbSQL & " ELSE "
                glbSQL = glbSQL & " BEGIN "
            End If

            ' This INSERT is the whole procedure body below the upsert threshold, and the ELSE
            ' branch above it.
            glbSQL = glbSQL & " INSERT INTO ItemObjeto ("
            glbSQL = glbSQL & " dtAnoProcesso        ,"
            glbSQL = glbSQL & " nrProcesso           ,"
            glbSQL = glbSQL & " Lote                 ,"
            glbSQL = glbSQL & " nmLote               ,"
            glbSQL = glbSQL & " nrItem               ,"
            glbSQL = glbSQL & " cdMaterial           ,"
            glbSQL = glbSQL & " dsItemObjeto         ,"
            glbSQL = glbSQL & " daItemObjeto         ,"
            glbSQL = glbSQL & " qtItemObjeto         ,"
            glbSQL = glbSQL & " qtMinima             ,"
            glbSQL = glbSQL & " vlCotacaoItem        ,"
            glbSQL = glbSQL & " dsPrazoExecucaoItem  ,"
            glbSQL = glbSQL & " vlLimiteLances       ,"
            glbSQL = glbSQL & " inFracassado         ,"
            glbSQL = glbSQL & " vlLimiteLote         ,"
            glbSQL = glbSQL & " cdTipoProcesso       ,"
            glbSQL = glbSQL & " cdTipoEntregaProduto  "

            If Val(parVersao) >= 5150103 Then
                glbSQL = glbSQL & " ,TP_QUANTIDADE       "
                glbSQL = glbSQL & " ,QT_MAXIMAITEM       "
                glbSQL = glbSQL & " ,QT_MINIMAITEM       "
            End If

            If Val(parVersao) >= 5160102 Then
                glbSQL = glbSQL & " ,DT_REFERENCIA_VALOR_ESTIMADO   "
                glbSQL = glbSQL & " ,PC_BDI_ESTIMADO                "
                glbSQL = glbSQL & " ,PC_ENCARGO_SOCIAL_ESTIMADO     "
                glbSQL = glbSQL & " ,CD_FONTE_REFERENCIA            "
                glbSQL = glbSQL & " ,FK_FONTE_REFERENCIA            "
            End If

            If Val(parVersao) >= 5160200 Then
                glbSQL = glbSQL & " ,DS_LOCAL_OBRA_SERVICO "
                glbSQL = glbSQL & " ,DS_LONGITUDE "
                glbSQL = glbSQL & " ,DS_LATITUDE "
                glbSQL = glbSQL & " ,CD_REGIME_CONTRATACAO "
            End If

            If Val(parVersao) >= 5160206 Then
                glbSQL = glbSQL & " ,inLC123_06 "
            End If

            If Val(parVersao) >= 5170138 Then
                glbSQL = glbSQL & " ,PERCENTUAL_COTA "
            End If

            ' The column is written from this threshold, while its parameter is declared from
            ' 5180122. Between the two values, the parameter is accepted but the insert doesn't
            ' store it.
            If Val(parVersao) >= 5180199 Then
                glbSQL = glbSQL & " ,ID_TIPO_EXECUCAO "
            End If

            ' The column and value lists use the same thresholds in the same order, so each column
            ' lines up with its parameter.
            If Val(parVersao) >= 5180123 Then
                glbSQL = glbSQL & " ,ID_PROCESSOLICITATORIO"
            End If

            If Val(parVersao) >= 5200101 Then
                glbSQL = glbSQL & "     ,NR_SEQUENCIA_PLANILHA_ORCAMENTARIA"
            End If

            If Val(parVersao) >= 5200202 Then
                glbSQL = glbSQL & "     ,LOTE_EXCLUSIVO_ME_EPP"
            End If

            If Val(parVersao) >= 5210110 Then
                'Incluído em 15/03/2021
                glbSQL = glbSQL & "         ,NR_SEQUENCIA_TCE"
            End If

            glbSQL = glbSQL & " )"
            glbSQL = glbSQL & " VALUES ("
            glbSQL = glbSQL & " @pardtAnoProcesso       ,"
            glbSQL = glbSQL & " @parnrProcesso          ,"
            glbSQL = glbSQL & " @parLote                ,"
            glbSQL = glbSQL & " @parnmLote              ,"
            glbSQL = glbSQL & " @parnrItem              ,"
            glbSQL = glbSQL & " @parcdMaterial          ,"
            glbSQL = glbSQL & " @pardsItemObjeto        ,"
            glbSQL = glbSQL & " @pardaItemObjeto        ,"
            glbSQL = glbSQL & " @parqtItemObjeto        ,"
            glbSQL = glbSQL & " @parqtMinima            ,"
            glbSQL = glbSQL & " @parvlCotacaoItem       ,"
            glbSQL = glbSQL & " @pardsPrazoExecucaoItem ,"
            glbSQL = glbSQL & " @parvlLimiteLances      ,"
            glbSQL = glbSQL & " @parinFracassado        ,"
            glbSQL = glbSQL & " @parvlLimiteLote        ,"
            glbSQL = glbSQL & " @parcdTipoProcesso      ,"
            glbSQL = glbSQL & " @cdTipoEntregaProduto    "


            If Val(parVersao) >= 5150103 Then
                glbSQL = glbSQL & " ,@tipoQuantidade         "
                glbSQL = glbSQL & " ,@qtMaximaItem           "
                glbSQL = glbSQL & " ,@qtMinimaItem           "
            End If

            If Val(parVersao) >= 5160102 Then
                glbSQL = glbSQL & " ,@dt_referencia_valor_estimado   "
                glbSQL = glbSQL & " ,@pc_bdi_estimado                "
                glbSQL = glbSQL & " ,@pc_encargo_social_estimado     "
                glbSQL = glbSQL & " ,@cd_fonte_referencia            "
                glbSQL = glbSQL & " ,@fk_fonte_referencia            "
            End If

            If Val(parVersao) >= 5160200 Then
                glbSQL = glbSQL & " ,@DS_LOCAL_OBRA_SERVICO "
                glbSQL = glbSQL & " ,@DS_LONGITUDE "
                glbSQL = glbSQL & " ,@DS_LATITUDE "
                glbSQL = glbSQL & " ,@CD_REGIME_CONTRATACAO "
            End If

            If Val(parVersao) >= 5160206 Then
                glbSQL = glbSQL & " ,@inLC123_06 "
            End If

            If Val(parVersao) >= 5170138 Then
                glbSQL = glbSQL & " ,@PERCENTUAL_COTA "
            End If

            If Val(parVersao) >= 5180199 Then
                glbSQL = glbSQL & " ,@ID_TIPO_EXECUCAO "
            End If

            If Val(parVersao) >= 5180123 Then
                glbSQL = glbSQL & " ,@ID_PROCESSOLICITATORIO"
            End If

            If Val(parVersao) >= 5200101 Then
                glbSQL = glbSQL & "     ,@NR_SEQUENCIA_PLANILHA_ORCAMENTARIA "
            End If

            If Val(parVersao) >= 5200202 Then
                glbSQL = glbSQL & "         ,@LOTE_EXCLUSIVO_ME_EPP "
            End If

            If Val(parVersao) >= 5210110 Then
                'Incluído em 15/03/2021
                glbSQL = glbSQL & "         ,@NR_SEQUENCIA_TCE"
            End If

            glbSQL = glbSQL & " )"

            ' This END closes the BEGIN opened after ELSE, and it is added under the same
            ' threshold so the blocks stay balanced.
            If Val(parVersao) >= 5180199 Then
                glbSQL = glbSQL & " END "
            End If

            ' If the CREATE fails, the transaction is rolled back and the function returns False.
            ' The recordset opened for the lookup isn't closed on this path.
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, tpSPInsertUpdate, glbPlataforma) Then
                supRollback()
                Exit Function
            End If

        End If

        rsTabSP.Close()

        ' This is reached only after both procedures were found or created.
        funCriaSP_ItemObjeto_ItemDespesa = True
    End Function

    ''' <summary>
    ''' Returns True when exactly one matching session is connected to the database named in the
    ''' ODBC connection string. It returns False when there are none, more than one, or the query
    ''' fails. The result is an Object holding a Boolean.
    ''' </summary>
    Public Function FunUnicoUsuarioSistema(parSiglaProduto As String, parConexaoODBC As String) As Object

        FunUnicoUsuarioSistema = False

        Dim rsUsuariosConectados As DAORecordset
        Dim hPosicaoInicial, hTamanho As Short

        ' The database name starts right after "DATABASE=", which is searched for without regard
        ' to case. For example, with "DSN=x;DATABASE=LC;UID=u" the key sits at 7, so the name
        ' starts at 7 + 9 = 16.
        hPosicaoInicial = InStr(UCase(parConexaoODBC), "DATABASE=") + Len("DATABASE=")
        ' hTamanho is the position of the next ";" and marks where the name ends. In the example
        ' above that is 18, so Mid takes 18 - 16 = 2 characters, "LC".
        hTamanho = InStr(hPosicaoInicial, parConexaoODBC, ";")
        Dim xBancoDados As String = ""
        ' When no ";" follows the name, the end is set one past the string length, so Mid takes
        ' the name through to the end of the string.
        If hTamanho = 0 Then
            hTamanho = VBLibrary.VB6Methods.Len6(parConexaoODBC) + 1
        End If

        xBancoDados = Mid(parConexaoODBC, hPosicaoInicial, hTamanho - hPosicaoInicial)

        ' Counts sessions with a host name on the database whose program name starts with the
        ' product code or with "Visual Basic". Single quotes in the code and the database name are
        ' doubled, so they stay inside the SQL literals.
        If Not supCreateRecordset("SELECT sysproc.spid," _
                            & " sysproc.loginame," _
                            & " sysproc.hostname," _
                            & " sysproc.program_name," _
                            & "sysproc.login_time," _
                            & " sysproc.last_batch," _
                            & " sysproc.Status," _
                            & " sysdb.Name," _
                            & " sysproc.hostprocess" _
                            & " FROM " & "master.dbo.sysprocesses sysproc" _
                            & " INNER JOIN master.dbo.sysdatabases sysdb ON sysproc.dbid = sysdb.dbid" _
                            & " WHERE " _
                            & "Hostname <> '' and " _
                            & "(" & "sysproc.program_name like " & "'" & Replace(parSiglaProduto, "'", "''") & "%' or sysproc.program_name like 'Visual Basic%') and " _
                            & " sysdb.name = " & "'" & Replace(xBancoDados, "'", "''") & "'",
                            0, glbDatabase, glbDataBaseODBC, tpQuery, glbPlataforma, rsUsuariosConectados) Then
            Exit Function
        End If

        ' Only a count of exactly one gives True. Zero sessions and two or more sessions both
        ' leave False.
        If rsUsuariosConectados.RecordCount = 1 Then
            FunUnicoUsuarioSistema = True
        End If
        rsUsuariosConectados.Close()

    End Function

End Module
