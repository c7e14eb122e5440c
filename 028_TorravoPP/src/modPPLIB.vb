' Loads global parameters at startup, launches generic table lookups, refreshes data-bound grids
' and checks or links the CM and AF partner databases. When an integration row has idIntegracao =
' 2, the routines open the partner ODBC database from an INI file in the configured folder and
' read the database name from its connection string. They then compare versions or build local
' views over that database's tables. subCarregaParametrosGlobais drives startup and calls
' subCarregaParametrosIntegracaoCM before modXLIB's own loader. Most routines pass data through
' library globals such as glbSQL, glbSnapShot and glbDatabaseODBCCM, so which routine opens or
' closes a connection matters to the ones that run after it.
Imports [AS].Comum
Imports System.Text
Imports SULibrary
Imports VBLibrary
Imports SULibrary.modSULIB


Public Module modPPLIB


    'Nomes de grupo
    Public Const HLP_EMPENHOSLIQUIDADOS As Short = 3

    ''' <summary>
    ''' Filled by subCarregaParametrosGlobais; the Int16 fields come from Val of the stored text, so
    ''' a missing or non-numeric parameter becomes 0.
    ''' </summary>
    Public glbMascSituacao As String = ""
    Public glbAcessoItemPlaca As Int16
    Public glbImprimeTermoAutomatico As Int16
    Public glbInImprimeTermoBaixa As Int16
    Public glbTpCarta As Int16
    ''' <summary>
    ''' True only when the stored flag is exactly S; any other text, including empty, gives False.
    ''' </summary>
    Public glbPadraoContabil As Boolean
    Public glbPadraoDepreciavel As Boolean
    Public glbBloqueiaAlteracaoCM As Boolean
    Public glbDtBloqueio As String = ""

    ''' <summary>
    ''' Client name and expiry come from the first row of the Parametros table and stay empty when
    ''' that table has no rows.
    ''' </summary>
    Public glbNomeCliente As String = ""
    Public glbDataExpiracao As String = ""

    ''' <summary>
    ''' Fills the library's lookup globals (title, fields, headers, return columns, SQL) for one of
    ''' three tables, then opens the generic lookup with supConsultaTabela. Field and header lists
    ''' are space separated and paired by position, e.g. cdBanco goes with [Código] and nmBanco with
    ''' [Descrição].
    ''' </summary>
    Public Sub funConsultaTabelaGenerica(ByVal parTabela As Int16)
        Try

            ' Platform 1 works without an ODBC connect string; other platforms reuse the main ODBC
            ' database's connect string.
            If glbPlataforma = 1 Then
                glbConnect = ""
            Else
                glbConnect = glbDataBaseODBC.Connect
            End If

            Select Case parTabela
                Case 1
                    'Tabela de Banco
                    glbTituloConsulta = "Banco"
                    glbNomeTabela = ""
                    glbCampo = "cdBanco nmBanco"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = ""
                    glbRetorno = "cdBanco"
                    glbSQL = "SELECT * FROM Banco ORDER BY nmBanco"
                Case 2
                    'Tabela de Agência
                    glbTituloConsulta = "Agência"
                    glbNomeTabela = ""
                    glbCampo = "cdAgencia dgAgencia nmAgencia"
                    glbNomeColunas = "[Código] [Dig] [Descrição]"
                    glbTamanhoColunas = ""
                    glbRetorno = "cdAgencia dgAgencia"
                Case 3
                    'Tabela de EmpenhosLiquidadosTCMCE
                    glbTituloConsulta = "EmpenhosLiquidadosTCMCE"
                    glbNomeTabela = ""
                    glbCampo = "nrAnoMesReferencia"
                    glbNomeColunas = "[Ano/Mês Referência]"
                    glbTamanhoColunas = ""
                    glbRetorno = "nrAnoMesReferencia"
                    ' Grouping lists each reference year-month once, however many rows that month
                    ' has.
                    glbSQL = "SELECT nrAnoMesReferencia FROM EmpenhosLiquidadosTCMCE GROUP BY nrAnoMesReferencia"
            End Select

            supConsultaTabela("", Nothing)

        Catch Exc As Exception

            ' Any failure is shown as a translated message and swallowed, so callers get no error
            ' back.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
    End Sub


    ''' <summary>
    ''' Binds a grid to a data control loaded with pSQL after supConverteSQL adapts it to the
    ''' current platform. Returns True converted to Int16, that is -1, when the query has rows, and
    ''' 0 when it is empty or fails; on an empty result the grid's data source is left as it was.
    ''' </summary>
    Public Function funDataGridRefresh(ByVal pSQL As String, ByVal pDataControl As VB6Data, ByVal pTrueGrid As SUControls.SUGrid) As Int16

        funDataGridRefresh = 0

        Try

            pDataControl.RecordSource = supConverteSQL(pSQL, 2, glbPlataforma)
            pDataControl.Refresh()

            ' QueryTimeout is set on the control's database after the first refresh, and the
            ' second refresh runs the query again under that setting; in DAO a timeout of 0 means
            ' no limit.
            pDataControl.Database.QueryTimeout = 0

            pDataControl.Refresh()

            If Not pDataControl.Recordset.EOF Then

                ' Moving to the last record makes DAO populate the whole recordset so its count is
                ' accurate; moving back puts the grid on the first row.
                pDataControl.Recordset_MoveLast()
                pDataControl.Recordset_MoveFirst()

                pTrueGrid.DataSource = pDataControl

                funDataGridRefresh = True

            End If

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function

    ''' <summary>
    ''' Recreates local views over CM and AF tables when each integration is active, and returns
    ''' True when both stages finish or are skipped. Each view has the same name as its source table
    ''' and selects every column from that table in the partner database's DBO schema.
    ''' </summary>
    Public Function funRefazView() As Boolean
        Dim pos As Integer
        Dim vet() As String
        Dim stBD As String
        Dim Recordset As DAORecordset
        ' Set when a partner database cannot be opened, so the catch block does not add a generic
        ' exception dialog on top of the specific message already shown.
        Dim lbFunRecriaBanco_BACEN As Boolean = False

        funRefazView = False

        Dim stTables As String
        ' True only when this function opened the partner connection itself, so it closes that
        ' connection and leaves one opened elsewhere in place.
        Dim bldbClose As Boolean
        bldbClose = False

        stBD = ""
        stTables = ""

        Try

            SULibrary.modSULIB.glbSQL = "SELECT * FROM IntegraParametrosPPCM"

            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, Recordset) Then Exit Function

            ' With no row, or any idIntegracao other than 2, the CM stage is skipped and control
            ' jumps to the AF stage.
            If Recordset.RecordCount > 0 Then

                If Recordset("idIntegracao").Value = 2 Then
                    glbdsCaminhoCM = If(supAmbienteDesktop, Recordset("DsCaminho").Value, supCaminhoAplicacao)

                    If glbDatabaseODBCCM Is Nothing Then
                        bldbClose = True

                        If Not supAbreBancoDadosODBC(glbdsCaminhoCM & If(Right(glbdsCaminhoCM, 1) = "\", "", "\") & "CMCETIL.INI", "ODBC32", glbDatabaseODBCCM) Then
                            supSMsgBox(String.Format("Erro na abertura do Banco de Dados do {0}.", "GARMETIX CM"), vbCritical)
                            lbFunRecriaBanco_BACEN = True
                            supEncerraAplicacao()
                        End If
                    End If

                    ' The database name is the text after DATABASE= up to the next semicolon, and
                    ' 9 is the length of DATABASE=; for a connect string ending in
                    ' DATABASE=ABC;UID=x the result is ABC.
                    stBD = Mid(glbDatabaseODBCCM.Connect, InStr(UCase(glbDatabaseODBCCM.Connect), "DATABASE=") + 9)
                    If InStr(stBD, ";") > 0 Then
                        stBD = Mid(stBD, 1, InStr(stBD, ";") - 1)
                    End If

                    Dim stQuryView As String
                    stQuryView = ""
                    ' CM tables exposed as views, split on commas below; a space after a comma
                    ' would become part of a view name.
                    stQuryView = "Agencia,Bairro,Banco,ContacorrenteFornecedor,ContatosFornecedor,EnderecoFornecedor,Fornecedor,"
                    stQuryView = stQuryView + "FornecedorQuadroCargo,FornecedorQuadroSocietario,FornecedorQuadroSocietarioSocios,"
                    stQuryView = stQuryView + "FornecedorQuadroTiposRegistros,Logradouro,Municipio,Pais,PosicaoLogradouro,TipoArquivo,"
                    stQuryView = stQuryView + "TipoContato,TipoLogradouro,UnidadeFederacao,Produto"

                    stQuryView = stQuryView + ",detalhamento_pessoa,conselho_profissional,fornecedor_conselho_profissional,fornecedor_consorcio_empresas,municipio_ibge"
                    vet = Split(stQuryView, ",")
                    'Tabelas do CM

                    If bldbClose Then
                        ' Only the database name was needed, so a connection opened here is closed
                        ' before the views are built.
                        If Not glbDatabaseODBCCM Is Nothing Then
                            glbDatabaseODBCCM.Close()
                        End If
                        glbDatabaseODBCCM = Nothing
                    End If
                Else
                    Recordset.Close()


                    GoTo IntegracaoAF
                End If


                Recordset.Close()
            Else

                Recordset.Close()


                GoTo IntegracaoAF
            End If

            ' The drops, the creates and the BACEN views all run inside
            ' clsTransactionCtrl.Surround as one unit of work.
            clsTransactionCtrl.Surround(
                                        Sub()


                                            For pos = 0 To UBound(vet)

                                                ' An existing view of the same name is dropped first
                                                ' so CREATE VIEW succeeds on every run; only objects
                                                ' of type V are dropped, never a table with that
                                                ' name.
                                                glbSQL = "IF EXISTS(SELECT name FROM sysobjects WHERE name = '" & vet(pos) & "' AND type = 'V')" & vbCrLf
                                                glbSQL = glbSQL & " DROP VIEW " & vet(pos) & vbCrLf

                                                clsSQL.Executa(glbSQL, 128)

                                                glbSQL = "CREATE VIEW " & vet(pos) & " AS SELECT * FROM " & stBD & ".DBO." & vet(pos)

                                                clsSQL.Executa(glbSQL, 128)

                                            Next


                                            ' After the CM views, clsView_BANCO_BACEN builds its
                                            ' own views inside the same wrapped block.
                                            Call New clsView_BANCO_BACEN().CriaView(True, 0)

                                        End Sub)

' The AF stage follows the same pattern with PARAMETROSINTEGRACAOPPAF and the AF INI file, but
' uses the library's begin, rollback and commit calls instead of the wrapper.
IntegracaoAF:
            stTables = ""
            bldbClose = False

            SULibrary.modSULIB.glbSQL = "SELECT * FROM PARAMETROSINTEGRACAOPPAF"

            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, Recordset) Then Exit Function

            If Recordset.RecordCount > 0 Then

                If Recordset("idIntegracao").Value = 2 Then
                    If glbDataBaseODBCAF Is Nothing Then
                        bldbClose = True

                        Dim stCamAF As String
                        stCamAF = If(supAmbienteDesktop, Recordset("DsCaminho").Value, supCaminhoAplicacao)

                        If Not supAbreBancoDadosODBC(stCamAF & If(Right(stCamAF, 1) = "\", "", "\") & "AFCETIL.INI", "ODBC32", glbDataBaseODBCAF) Then
                            supSMsgBox(String.Format("Erro na abertura do Banco de Dados do {0}.", "GARMETIX AF"), vbCritical)
                            lbFunRecriaBanco_BACEN = True
                            supEncerraAplicacao()
                        End If

                    End If
                    stBD = Mid(glbDataBaseODBCAF.Connect, InStr(UCase(glbDataBaseODBCAF.Connect), "DATABASE=") + 9)
                    If InStr(stBD, ";") > 0 Then
                        stBD = Mid(stBD, 1, InStr(stBD, ";") - 1)
                    End If

                    'Tabelas do AF
                    stTables = "AgendaVeiculo,ContadorRegistro,ItemdeMaterial,MovtoMaterial,MovtoVeiculo,OSManutencao,OSManutencaoItem,PlanoManutencao"
                    vet = Split(stTables, ",")

                    ' Both AF handles are closed and cleared when this function opened the ODBC
                    ' one; the loop needs only the name held in stBD.
                    If bldbClose Then
                        If Not glbDataBaseAF Is Nothing Then
                            glbDataBaseAF.Close()
                        End If
                        If Not glbDataBaseODBCAF Is Nothing Then
                            glbDataBaseODBCAF.Close()
                        End If
                        glbDataBaseAF = Nothing
                        glbDataBaseODBCAF = Nothing
                    End If
                Else
                    Recordset.Close()


                    GoTo FimIntegracao
                End If


                Recordset.Close()
            Else

                Recordset.Close()


                GoTo FimIntegracao
            End If

            supBeginTrans()

            For pos = 0 To UBound(vet)
                glbSQL = "IF EXISTS(SELECT name FROM sysobjects WHERE name = '" & vet(pos) & "' AND type = 'V')" & vbCrLf
                glbSQL = glbSQL & " DROP VIEW " & vet(pos) & vbCrLf

                ' A failed drop or create rolls back every AF view change made so far and returns
                ' False.
                If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Inserts, glbPlataforma) Then

                    supRollback()


                    Exit Function

                End If

                glbSQL = "CREATE VIEW " & vet(pos) & " AS SELECT * FROM " & stBD & ".DBO." & vet(pos)


                If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Inserts, glbPlataforma) Then

                    supRollback()


                    Exit Function

                End If

            Next

            supCommitTrans()

' Also reached when either integration is inactive, so an install with no integration still
' returns True.
FimIntegracao:
            funRefazView = True

        Catch ex As Exception
            If Not lbFunRecriaBanco_BACEN Then
                ExibeException(Nothing)
            End If
        End Try

    End Function


    '==============================================================================
    ' Nome      : funTestaVersaoIntegracao
    '
    ' Objetivo  : Testa se a integração com o CM, CP e CE nas devidas versões
    '
    '==============================================================================
    Public Function funTestaVersaoIntegracao() As Boolean
        ' Checks that the CM database's Parametros.nrVersao equals clsVersaoSistema.Sistema when
        ' CM integration is on. If the settings query, the connection or the CM query fails, Exit
        ' Try leaves the check marked as passed and True is returned. Only a real mismatch shows a
        ' warning and returns False.
        Dim Rst As DAORecordset
        Dim Rst1 As DAORecordset
        Dim MyOK As Boolean
        MyOK = True

        Dim lbInExisteVersaoCorreta As Boolean
        Dim stMsg As New System.Text.StringBuilder
        Dim strNMSistema As String
        Dim stVersaoAtual As String
        Dim stVersaoAtualizar As String = ""

        Try

            lbInExisteVersaoCorreta = True
            stVersaoAtual = ""
            ' Only CM is checked here; the name is used in the messages.
            strNMSistema = "CM"

            glbSQL = "SELECT * FROM IntegraParametrosPPCM"

            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, Rst) Then
                Exit Try
            End If

            If Not Rst.EOF AndAlso Rst("idIntegracao").Value = 2 Then
                Dim lsdsCaminho As String = If(SULibrary.modSULIB.supAmbienteDesktop, Rst("dsCaminho").Value, SULibrary.modSULIB.supCaminhoAplicacao)
                Dim MyOk1 As Boolean = SULibrary.modSUSQL.supAbreBancoDadosODBC(lsdsCaminho & If(Right(lsdsCaminho, 1) = "\", "", "\") & "CMCETIL.INI", "ODBC32", [AS].Comum.modXLIB.glbDatabaseODBCCM)

                If Not MyOk1 Then Exit Try

                glbSQL = "SELECT * FROM Parametros"
                If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, [AS].Comum.modXLIB.glbDatabaseCM,
                                                             [AS].Comum.modXLIB.glbDatabaseODBCCM, SULibrary.TipoRecordset.Snapshot,
                                                             [AS].Comum.modXLIB.glbPlataformaCM, Rst1) Then Exit Try

                ' Exact equality is required, so any difference, older or newer, fails.
                lbInExisteVersaoCorreta = (Rst1("nrVersao").Value = [AS].Comum.clsVersaoSistema.Sistema)
                stVersaoAtual = Rst1("nrVersao").Value
                stVersaoAtualizar = [AS].Comum.clsVersaoSistema.Sistema
                Rst1.Close()
            End If
            Rst.Close()
            If Not lbInExisteVersaoCorreta Then
                MyOK = False
                modExtension.AppendLine(stMsg, "Atenção.{0}", Environment.NewLine)
                modExtension.AppendLine(stMsg, "A versão atual do {0} {1} não é a versão esperada.{2}", "GARMETIX", strNMSistema, Environment.NewLine)
                modExtension.AppendLine(stMsg, "Versão atual: {0}", [AS].Comum.clsVersaoSistema.FormataVersaoSistema(stVersaoAtual))
                modExtension.AppendLine(stMsg, "Versão esperada: {0}{1}", [AS].Comum.clsVersaoSistema.FormataVersaoSistema(stVersaoAtualizar), Environment.NewLine)
                ' Val picks the advice. A current 5110200 against an expected 5120000 asks for a
                ' CM update, while a higher current version is reported as incompatible.
                If Val(stVersaoAtual) < Val(stVersaoAtualizar) Then
                    modExtension.AppendLine(stMsg, "Necessário atualizar o {0} {1}.", "GARMETIX", strNMSistema)
                Else
                    modExtension.AppendLine(stMsg, "A versão deste sistema é incompatível com esta versão do {0} {1}.", "GARMETIX", strNMSistema)
                End If
                SULibrary.modSULIB.supSMsgBox(stMsg.ToString, vbExclamation)
            End If

        Catch ex As Exception
            ExibeException(Nothing)
        End Try

        Return MyOK
    End Function

    '==============================================================================
    ' Nome      : subCarregaParametrosGlobais
    '
    ' Objetivo  : Carrega os parâmetros globais do Sistema de Bens Móveis
    '
    '==============================================================================
    Public Function subCarregaParametrosGlobais() As Boolean

        ' Loads startup parameters into globals, logs one-time usage data, reads the client
        ' record, checks CM integration and finally runs modXLIB's loader. Returns True only when
        ' every step reaches the end. A failed query or a failed CM check leaves the default
        ' False, and a runtime error is shown by ErrorHandler.
        Dim Rst As VBLibrary.DAORecordset
        Dim stSQL As String
        Dim stVersao As String

        On Error GoTo ErrorHandler

        Dim oContainer As New SULibrary.clsContainer

        ' The mask keys share the MascaraClassificacao prefix followed by a suffix. Descending
        ' text order takes the key with the greatest suffix, which is the newest mask when
        ' suffixes are the four-digit years that FunAjustaAnoInicioVigenciaMascara reads.
        stSQL = "SELECT TOP 1 * FROM PARAMETROSGERAIS WHERE dsChave LIKE 'MascaraClassificacao%' ORDER BY dsChave DESC"

        glbMascLocal = funLeParametro("MascaraLocalizacao") 'Não está sendo utilizado mais.

        'Lê máscara de classificação.
        If Not SULibrary.modSUSQL.supCreateRecordset(stSQL, 0, SULibrary.modSULIB.glbDatabase,
                                                     SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot,
                                                     SULibrary.modSUSQL.glbPlataforma, Rst) Then Exit Function

        'Carrega a máscara do último parâmetro.
        If Not Rst.EOF Then
            ' A null stored value becomes an empty mask instead of raising an error.
            glbMascClasse = If(IsNull(Rst("dsValor").Value), "", Rst("dsValor").Value)
        End If

        Rst.Close()

        glbMascSituacao = funLeParametro("MascaraSituacao")

        glbAcessoItemPlaca = Val(funLeParametro("AcessoItemPlaca"))

        'Parametros globais / Imprime Termo Automático
        glbImprimeTermoAutomatico = Val(funLeParametro("ImprimeTermoAutomatico"))
        glbInImprimeTermoBaixa = Val(funLeParametro("inImprimeTermoBaixa"))

        glbTpCarta = Val(funLeParametro("TipoCarta"))

        glbTpPlaca = funLeParametro("TipoPlaca")

        glbDtBloqueio = funLeParametroEx("DataBloqueio", VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0), SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.modSUSQL.glbPlataforma)

        'Adicionado para poder colocar por parâmetro a prioridade de atualização dos Acervos.
        glbPadraoContabil = If(funLeParametro("inPadraoContabil") <> "S", 0, 1)

        'Adicionado para poder definir por parâmetro a migração de itens não depreciáveis
        glbPadraoDepreciavel = If(funLeParametro("inPadraoDepreciavel") <> "S", 0, 1)

        glbBloqueiaAlteracaoCM = If(funLeParametro("inBloqueiaAlteracaoCM") <> "S", 0, 1)

        glbUF.Value = UCase(funLeParametro("UF"))

        ' Only the code PR, compared after upper-casing, turns on the SIMAM-PR flag.
        If glbUF.Value = "PR" Then
            modPPComum.glbInSIMAMPR = True
        Else
            modPPComum.glbInSIMAMPR = False
        End If

        stVersao = funLeParametro("PP_INF_0001")

        ' One-time usage report. While PP_INF_0001 is N or empty, the CP integration settings and
        ' the item counts are sent through supLogRemoto. The key is then written as S, so later
        ' starts skip this block.
        If stVersao = "N" Or stVersao = "" Then
            stSQL = "SELECT DtExercicio, CdUnidadeGestora as CDUG, InVerificacaoContaContabil Verificacao_Contabil FROM PARAMETROSINTEGRACAOPPCP"

            oContainer.LoadFromSQL(stSQL, Nothing, 0, False)
            ' With no CP integration row, a one-field container holding a description is logged
            ' instead, so the entry is never empty.
            If oContainer.EOF Then
                oContainer.AddField("Descricao", SULibrary.enuContainerDataType.ctFieldTypeString)
                oContainer.Insert()
                oContainer.FieldByName("Descricao").AsString = String.Format("Não há parâmetrização de integração com o {0}.", "GARMETIX CP")
                SULibrary.modSULIB.supLogRemoto("PP_INF_0001", oContainer)
            Else
                SULibrary.modSULIB.supLogRemoto("PP_INF_0001", oContainer)
            End If
            funGravaParametro("PP_INF_0001", "S")
            ' Fields are cleared so the same container can be reloaded by the count query.
            oContainer.DeleteFields()

            ' Produces three rows, one per item table, each labelled with its kind and row count.
            stSQL = "SELECT 'PATRIMONIAL' TOTAL_DE_ITENS, COUNT(*) AS QTDE FROM ITEM"
            stSQL = stSQL & " UNION ALL"
            stSQL = stSQL & " SELECT 'ALUGADO' TOTAL_DE_ITENS, COUNT(*) AS QTDE FROM ITEMALUGADO"
            stSQL = stSQL & " UNION ALL"
            stSQL = stSQL & " SELECT 'COMODATO' TOTAL_DE_ITENS, COUNT(*) AS QTDE FROM ITEMCOMODATO"

            oContainer.LoadFromSQL(stSQL, Nothing, 0, False)
            SULibrary.modSULIB.supLogRemoto("PP_INF_0002", oContainer)

            oContainer = Nothing
        End If

        'Carrega as informações iniciais para que não seja processado em outras janelas, tarefa demorada
        stSQL = "Parametros"

        'Inicializa as variáveis de configuração do Cliente
        If Not SULibrary.modSUSQL.supCreateRecordset(stSQL, 0, SULibrary.modSULIB.glbDatabase,
                                                     SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot,
                                                     SULibrary.modSUSQL.glbPlataforma, Rst) Then Exit Function

        If Rst.RecordCount > 0 Then
            glbNomeCliente = Rst("nmPrefeitura").Value
            glbDataExpiracao = Rst("dtExpiracao").Value
        End If

        Rst.Close()

        'Carrega os parâmetros de Integração com o sistema CM
        If Not subCarregaParametrosIntegracaoCM() Then
            ' A CM open failure or version mismatch stops here, so modXLIB's loader does not run
            ' and False is returned.
            Exit Function
        End If

        ' Runs last, after this module's globals and the CM connection state are set.
        modXLIB.sugCarregaParametrosGlobais()

        subCarregaParametrosGlobais = True
        Exit Function

ErrorHandler:
        SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)

    End Function

    ''' <summary>
    ''' Sets glbInIntegradoCM and glbdsCaminhoCM from the local IntegraParametrosPPCM row. When
    ''' idIntegracao is 2, it opens the CM ODBC database and compares nrVersao in the local row with
    ''' the CM's own row. Returns False on an open failure or a mismatch, and True otherwise,
    ''' including when no setting row exists. A CM connection opened here stays in
    ''' glbDatabaseODBCCM.
    ''' </summary>
    Private Function subCarregaParametrosIntegracaoCM() As Boolean

        ' Reset first, so a missing or disabled setting leaves the module not integrated, with an
        ' empty path.
        glbInIntegradoCM = 0

        glbdsCaminhoCM = ""

        Using oQuery As New [AS].Comum.clsQuery("", Nothing)
            oQuery.Open("SELECT * FROM IntegraParametrosPPCM", -1)

            'Verifica se possui o parâmetro.
            If oQuery.HasRecords Then
                If oQuery.Field("idIntegracao").AsShort = 2 Then
                    glbInIntegradoCM = True 'Verdadeiro
                    ' Desktop installs use the folder stored in DsCaminho; otherwise the
                    ' application folder holds the INI. A backslash is added only when missing, so
                    ' C:\X and C:\X\ both give C:\X\CMCETIL.INI.
                    glbdsCaminhoCM = If(SULibrary.modSULIB.supAmbienteDesktop, oQuery.Field("DsCaminho").AsString, SULibrary.modSULIB.supCaminhoAplicacao)

                    'Abertura dos Bancos de Dados do CM
                    If Not SULibrary.modSUSQL.supAbreBancoDadosODBC(glbdsCaminhoCM & If(Right(glbdsCaminhoCM, 1) = "\", "", "\") & "CMCETIL.INI", "ODBC32", glbDatabaseODBCCM) Then
                        subCarregaParametrosIntegracaoCM = False

                        Exit Function

                    Else

                        'Verifica se possui o parâmetro.
                        Using oQueryCM As New [AS].Comum.clsQuery("", Nothing)
                            ' The second query runs against the CM database, so the rows from both
                            ' sides can be compared.
                            oQueryCM.Database = glbDatabaseODBCCM
                            oQueryCM.Open("SELECT * FROM IntegraParametrosPPCM", -1)

                            If oQueryCM.HasRecords Then

                                ' Versions must match exactly; the message shows both values and
                                ' asks for the databases to be restored.
                                If oQuery.Field("nrVersao").Value <> oQueryCM.Field("nrVersao").Value Then

                                    SULibrary.modSULIB.supSMsgBox("Existe erro na versão do programa de integração do GARMETIX CM - GARMETIX PP" & vbCr & _
                                                                  "Versão GARMETIX CM = " & oQueryCM.Field("nrVersao").Value & vbCr & _
                                                                  "Versão GARMETIX PP = " & oQuery.Field("nrVersao").Value & vbCr & _
                                                                  "Peça ao administrador dos sistemas para restaurar os Bancos de Dados !", vbCritical)

                                    subCarregaParametrosIntegracaoCM = False

                                    Exit Function

                                End If

                            End If
                        End Using

                    End If
                End If
            End If
        End Using

        subCarregaParametrosIntegracaoCM = True

    End Function

    ''' <summary>
    ''' Makes sure Classificacao has an AnoInicioVigenciaMascara column, adding it when the catalog
    ''' lacks it, and fills the column. Each CdClasseReduzido gets the newest MascaraClassificacao
    ''' key whose last four characters, read as a year, are not after the year of its earliest
    ''' DtVigencia. Returns False when a statement fails or the catalog query cannot run.
    ''' </summary>
    Public Function FunAjustaAnoInicioVigenciaMascara() As Boolean
        Dim RstT As VBLibrary.DAORecordset
        Dim RstT2 As VBLibrary.DAORecordset
        Dim lbRetorno As Boolean

        lbRetorno = False
        glbSQL = "Select * from SysObjects Inner Join SysColumns"
        glbSQL = glbSQL + " on SysObjects.Id = SysColumns.Id "
        glbSQL = glbSQL + " Where SysObjects.Name = 'Classificacao' and "
        glbSQL = glbSQL + "       SysColumns.Name = 'AnoInicioVigenciaMascara'"
        ' Joining sysobjects to syscolumns finds the column by table and column name; no row means
        ' it does not exist yet.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, RstT) Then
            If RstT.EOF Then
                RstT.Close()
                'veio sem o campo então teste se já foi intgrado completamente
                glbSQL = "Alter Table Classificacao Add Column AnoInicioVigenciaMascara SmallInt"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Inserts, glbPlataforma) Then GoTo ExitLbl
            Else
                RstT.Close()
            End If
            glbSQL = "Select count(*) as QtRegistros from Classificacao where AnoInicioVigenciaMascara is null"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, RstT) Then GoTo ExitLbl
            ' When no row is null the fill is skipped. When any row is null, every class is
            ' recomputed, not only the null rows.
            If RstT("QtRegistros").Value > 0 Then
                RstT.Close()
                glbSQL = "Select Classificacao.CdClasseReduzido,"
                glbSQL = glbSQL + "Min(Classificacao.DtVigencia) as DtVigencia from Classificacao "
                glbSQL = glbSQL + " Group by "
                glbSQL = glbSQL + "Classificacao.CdClasseReduzido"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, RstT) Then GoTo ExitLbl
                If Not RstT.EOF Then
                    Do While Not RstT.EOF
                        ' For example, with keys ending in 2015 and 2020 and an earliest
                        ' DtVigencia in 2018, only 2015 passes the <= test and becomes the class's
                        ' year. With no key at or before that year, no update is made.
                        glbSQL = "Select Top 1 cast(substring(ParametrosGerais.DsChave,len(ParametrosGerais.DsChave) -3,4) as smallint) as AnoInicioVigenciaMascara "
                        glbSQL = glbSQL + " From "
                        glbSQL = glbSQL + "   ParametrosGerais "
                        glbSQL = glbSQL + " Where "
                        glbSQL = glbSQL + "   ParametrosGerais.DsChave like '%MascaraClassificacao%' and "
                        glbSQL = glbSQL & "   cast(substring(ParametrosGerais.DsChave,len(ParametrosGerais.DsChave) - 3,4) as smallInt) <= " & Year(RstT("DtVigencia").Value)
                        glbSQL = glbSQL + " Order by "
                        glbSQL = glbSQL + " cast(substring(ParametrosGerais.DsChave,len(ParametrosGerais.DsChave) - 3,4) as smallInt) Desc"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, RstT2) Then GoTo ExitLbl
                        If Not RstT2.EOF Then
                            glbSQL = "Update Classificacao "
                            glbSQL = glbSQL & "Set AnoInicioVigenciaMascara = " & RstT2("AnoInicioVigenciaMascara").Value
                            glbSQL = glbSQL + " Where "
                            ' Every row of the class gets the same year, whatever its own
                            ' DtVigencia.
                            glbSQL = glbSQL & "CdClasseReduzido = " & RstT("CdClasseReduzido").Value
                            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Inserts, glbPlataforma) Then GoTo ExitLbl
                        End If
                        RstT2.Close()
                        RstT.MoveNext()
                    Loop
                End If
            End If
            RstT.Close()
            lbRetorno = True
        End If
ExitLbl:
        FunAjustaAnoInicioVigenciaMascara = lbRetorno

    End Function

    ''' <summary>
    ''' Returns the CM database name when CM integration is active and the versions check out.
    ''' Returns an empty string when not integrated or when a query or connection fails. The local
    ''' and CM IntegraParametrosPPCM versions must match and the CM's Parametros.nrVersao must be at
    ''' least 5110200, or the system is ended. The CM connection is closed before the name is
    ''' returned.
    ''' </summary>
    Public Function funNomeDatabaseCM() As String

        Dim Rst As VBLibrary.DAORecordset
        Dim BD As String = ""

        funNomeDatabaseCM = ""

        glbInIntegradoCM = 0

        glbdsCaminhoCM = ""

        'Parâmetros de integraçào do CM
        glbSQL = "SELECT * FROM IntegraParametrosPPCM"

        ' A failed read shows an error and returns an empty name.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, Rst) Then
            supSMsgBox("Erro ao consultar a tabela IntegraParametrosPPCM.", vbCritical)

            Exit Function
        End If

        If Rst.RecordCount > 0 AndAlso Rst("idIntegracao").Value = 2 Then

            glbInIntegradoCM = True 'Verdadeiro
            glbdsCaminhoCM = If(supAmbienteDesktop, Rst("DsCaminho").Value, supCaminhoAplicacao)

            'Abertura dos Bancos de Dados do CM
            If Not supAbreBancoDadosODBC(glbdsCaminhoCM & If(Right(glbdsCaminhoCM, 1) = "\", "", "\") & "CMCETIL.INI", _
                                                        "ODBC32", glbDatabaseODBCCM) Then Exit Function


            ' Called without a recordset argument, the CM result is read back through glbSnapShot
            ' below.
            glbSQL = "SELECT * FROM IntegraParametrosPPCM"
            'Verifica se possui o parâmetro.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCM, glbDatabaseODBCCM, SULibrary.TipoRecordset.Snapshot, glbPlataformaCM) Then
                supSMsgBox("Erro ao consultar a tabela IntegraParametrosPPCM.", vbCritical)

                Exit Function
            End If

            ' On a mismatch both recordsets are closed and the system is ended.
            If Rst("nrVersao").Value <> glbSnapShot("nrVersao").Value Then

                glbSQL = String.Format("Existe erro na versão do programa de integração do {0} - {1}", "GARMETIX CM", "GARMETIX PP")
                glbSQL = glbSQL & vbCr & String.Format("Versão {0} = ", "GARMETIX PP") & Rst("nrVersao").Value
                glbSQL = glbSQL & vbCr & String.Format("Versão {0} = ", "GARMETIX CM") & glbSnapShot("nrVersao").Value
                glbSQL = glbSQL & vbCr & "Peça ao administrador dos sistemas para restaurar os Bancos de Dados !"
                supSMsgBox(glbSQL, vbExclamation)
                glbSnapShot.Close()
                Rst.Close()
                EncerraSistema()

            End If

            glbSnapShot.Close()

            glbSQL = "SELECT * FROM Parametros"
            'Verifica se possui o parâmetro.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCM, glbDatabaseODBCCM, SULibrary.TipoRecordset.Snapshot, glbPlataformaCM) Then
                supSMsgBox("Erro ao consultar a tabela IntegraParametrosPPCM.", vbCritical)

                Exit Function
            End If

            ' The minimum accepted CM version is 5110200, shown to the user as 511.02.00.
            If glbSnapShot("nrVersao").Value < 5110200 Then
                glbSnapShot.Close()
                supSMsgBox(String.Format("É obrigatório converter o sistema {0} para a versão 511.02.00!", "GARMETIX CM"), vbExclamation)
                EncerraSistema()
            End If
            glbSnapShot.Close()
            BD = Mid(glbDatabaseODBCCM.Connect, InStr(UCase(glbDatabaseODBCCM.Connect), "DATABASE=") + 9)
            If InStr(BD, ";") > 0 Then
                BD = Mid(BD, 1, InStr(BD, ";") - 1)
            End If

            ' The CM connection is closed here, so any later code that needs it must reopen it.
            glbDatabaseODBCCM.Close()
            glbDatabaseODBCCM = Nothing

            funNomeDatabaseCM = BD

        End If
        Rst.Close()

    End Function

End Module
