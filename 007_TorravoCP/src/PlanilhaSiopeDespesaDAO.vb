Option Strict Off
Option Explicit On
Public Class PlanilhaSiopeDespesaDAO
    Private glfDataVigencia As Date
    Private glfDataVigenciaFim As Date
    Private glfTipoRelacionamento As Torravo.CP.enuTipoRelacionamento
    Private glfNaturezaDespesaSiopeDAO As Torravo.CP.NaturezaDespesaSiopeDAO

    ''' <summary>
    ''' Inicializar o objeto DAO com a data de vigência
    ''' </summary>
    ''' <param name="parDataVigencia"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Inicializar(ByVal parDataVigencia As Date, ByVal parDataVigenciaFim As Date) As Boolean

        glfDataVigencia = parDataVigencia
        glfDataVigenciaFim = parDataVigenciaFim

        If fugLicencaUsoCliente() = True Then
            glfTipoRelacionamento = enuTipoRelacionamento.Usuario
        Else
            glfTipoRelacionamento = enuTipoRelacionamento.BaseOrigem
        End If

        ' Gravar calls GravarListaNaturezaDespesaSiope on this instance, so Inicializar must run
        ' before Gravar.
        glfNaturezaDespesaSiopeDAO = New NaturezaDespesaSiopeDAO
        ' The result of the nested initialization is this method's result; the period dates must
        ' be set above it.
        Return glfNaturezaDespesaSiopeDAO.Inicializar(glfDataVigencia, glfDataVigenciaFim, glfTipoRelacionamento, False)
    End Function

    ''' <summary>
    ''' Gravar no banco de dados a planilha siope de Despesa
    ''' </summary>
    ''' <param name="parPlanilha"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GravarPlanilha(ByVal parPlanilha As PlanilhaSiopeDespesa) As Boolean
        Dim objContainer As clsContainerDB

        objContainer = New clsContainerDB
        'Inicializar
        objContainer.Inicializar("PLANILHA_SIOPE", enuBancoFinanceira.CP, TipoParametro.Producao)
        objContainer.CampoID = "ID"
        ' Update-or-insert matches an existing row on ID, education type and subfunction together,
        ' not on ID alone.
        objContainer.CamposChave = "ID,ID_TIPO_ENSINO_SIOPE,ID_SUBFUNCAO_SIOPE"
        objContainer.Servico = enumContainerDBServico.enuUpdateInsert

        'Atribuar valores
        objContainer.Item("ID").AsInteger = parPlanilha.PlanilhaSiope.IdPlanilha
        ' PlanilhaSiope, TipoEnsinoSiope and SubFuncaoSiope must all be set, or these reads fail
        ' before anything is written.
        objContainer.Item("ID_TIPO_ENSINO_SIOPE").AsInteger = parPlanilha.TipoEnsinoSiope.Id
        objContainer.Item("ID_SUBFUNCAO_SIOPE").AsInteger = parPlanilha.SubFuncaoSiope.Id
        objContainer.Item("SUBFUNCAO_PADRAO").AsString = parPlanilha.SubFuncaoPadrao
        objContainer.Item("DIRETORIO_SISTEMA_SIOPE").AsString = parPlanilha.PlanilhaSiope.DiretorioSistemaSIOPE

        'Executa
        Return objContainer.Executar()
    End Function


    ''' <summary>
    ''' Grava as associações das Planilhas SIOPE com as naturezas
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GravarAssociacaoPlanilhaSiopeNatureza(ByVal parPlanilha As PlanilhaSiopeDespesa) As Boolean
        Dim objNaturezaOrigem As NaturezaDespesaSiope
        Dim objContainerNatureza As New clsContainer
        Dim objContainerDB As clsContainerDB

        'Gerar um container em memória com os dados a serem gravados no banco de dados
        'Isto vale apenas quando não existe uma classe ContainerDB para a tabela que se deseja gravar
        With objContainerNatureza
            ' ID is never filled below; GeraId at the database step supplies it.
            .AddField("ID", enuContainerDataType.Inteiro)
            .AddField("ID_PLANILHA_SIOPE", enuContainerDataType.Numero)
            .AddField("ID_NATUREZA", enuContainerDataType.Numero)

            For Each objNaturezaOrigem In parPlanilha.PlanilhaSiope.Naturezas
                ' Each Insert opens a new row that the next two assignments fill. With no natures
                ' the container holds no rows.
                .Insert()

                .FieldByName("ID_PLANILHA_SIOPE").AsInteger = parPlanilha.PlanilhaSiope.IdPlanilha
                .FieldByName("ID_NATUREZA").AsInteger = objNaturezaOrigem.Natureza.idNatureza
            Next

        End With

        'Com o container com os dados preenchidos, gravar os dados no banco de dados com base nos campos chaves
        objContainerDB = New clsContainerDB

        With objContainerDB
            .Inicializar("PLANILHA_SIOPE_NATUREZA", enuBancoFinanceira.CP, TipoParametro.Producao)
            .CampoID = "ID"
            ' A nature already linked to this sheet matches on these two keys and is updated
            ' instead of added again.
            .CamposChave = "ID_PLANILHA_SIOPE,ID_NATUREZA"
            .GeraId = True
            .Servico = enumContainerDBServico.enuUpdateInsert

            ' The in-memory rows become the data to execute; field names must match the table
            ' columns.
            .Data.LoadFromContainer(objContainerNatureza, "", False)

            If Not .Executar() Then
                Return False
            End If

        End With

        Return True

    End Function


    ''' <summary>
    ''' Gravar planilha SIOPE
    ''' </summary>
    ''' <remarks></remarks>
    Public Function Gravar(ByVal parPlanilha As PlanilhaSiopeDespesa) As Boolean
        ' Any runtime error from here on jumps to Bye, which rolls back and re-raises.
        On Error GoTo Bye
        'Iniciar transação
        sugBeginTrans()

        'Gravar dados
        If GravarPlanilha(parPlanilha) Then
            ' The sheet row, the nature list and the links are written in this order inside one
            ' transaction.
            If Not glfNaturezaDespesaSiopeDAO.GravarListaNaturezaDespesaSiope(parPlanilha.PlanilhaSiope.Naturezas) Then
                GoTo Bye
            End If

            If Not GravarAssociacaoPlanilhaSiopeNatureza(parPlanilha) Then
                Exit Function
            End If

            'Finalizar transação
            sugCommitTrans()

            ' Only this path commits. A False from GravarPlanilha falls through to Bye and rolls
            ' back.
            Return True

        End If


Bye:
        'Roolback
        sugRollback()

        'Executar o erro
        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>
    '''  Faz uma SQL para remover Planilhas
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SQLRemoverTodasPlanilhas(ByVal parRemoverTodasVigencias As Boolean) As String
        Dim strSQL As String = ""

        Try

            'Apagar PLANILHA_SIOPE_NATUREZA
            strSQL = "         DELETE PLANILHA_SIOPE_NATUREZA "
            ' Links are selected through their nature's period, not through the sheet.
            strSQL &= " WHERE ID_NATUREZA IN (SELECT N.ID "
            strSQL &= "                       FROM   NATUREZA N "
            strSQL &= "                              INNER JOIN NATUREZA_NIVEL NN "
            strSQL &= "                                      ON N.ID_NATUREZA_NIVEL = NN.ID "
            strSQL &= "                              INNER JOIN NATUREZA_VIGENCIA NV "
            strSQL &= "                                      ON NN.ID_NATUREZA_VIGENCIA = NV.ID "
            strSQL &= "                              INNER JOIN NATUREZA_TIPO_ORIGEM NTO "
            strSQL &= "                                      ON NV.ID_NATUREZA_TIPO_ORIGEM = NTO.ID "
            ' 1=1 lets the optional period filter be appended with AND.
            strSQL &= "                       WHERE 1=1 "
            ' With False, only links of natures whose period contains glfDataVigencia are deleted;
            ' with True, links of every period.
            If Not parRemoverTodasVigencias Then
                ' The date is formatted for SQL by funSQLAjustaData before being compared with the
                ' period bounds.
                strSQL &= "                         AND " & funSQLAjustaData(glfDataVigencia) & " BETWEEN NV.DATA_INICIO_VIGENCIA AND NV.DATA_FINAL_VIGENCIA "
            End If
            strSQL &= "                       )  "


            Return strSQL
        Catch objErro As Exception
            'Mensagem do erro
            Err.Raise(Err.Number, Err.Source, Err.Description)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Remove todas as planilhas da base de dados
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RemoverTodasPlanilhasTodasVigencias() As Boolean
        ' Links are deleted before sheets. A False from either statement returns at once, without
        ' a transaction in this method.
        Dim objContainer As clsContainerDB

        objContainer = New clsContainerDB()

        'Apagar PLANILHA_SIOPE_NATUREZA
        If Not supExecutaSQL(SQLRemoverTodasPlanilhas(True), 0, glbDataBasePAODBC) Then
            Return False
        End If

        'Apagar PLANILHA_SIOPE
        If Not supExecutaSQL("         DELETE PLANILHA_SIOPE ", 0, glbDataBasePAODBC) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Remove todas as planilhas da base de dados
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RemoverTodasPlanilhas() As Boolean
        ' The link delete is limited to the current period, but the second statement deletes every
        ' sheet row regardless of period.
        Dim objContainer As clsContainerDB

        objContainer = New clsContainerDB()

        'Apagar PLANILHA_SIOPE_NATUREZA
        If Not supExecutaSQL(SQLRemoverTodasPlanilhas(False), 0, glbDataBasePAODBC) Then
            Return False
        End If

        'Apagar PLANILHA_SIOPE
        If Not supExecutaSQL("         DELETE PLANILHA_SIOPE ", 0, glbDataBasePAODBC) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Retornar todas as planilhas com tipo de ensino 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ObterTodasComTipoEnsino() As Collection
        ' Returns Nothing when the query fails. A sheet with no education-type row is left out by
        ' the inner join.
        Dim objRS As DAORecordset
        Dim objPlanilhaSiopeDespesa As PlanilhaSiopeDespesa
        Dim objPlanilhaSiopeDespesaColecao As Collection
        Dim strSQL As String
        ' Starts at 0, so the first row opens a new sheet whenever its ID is not 0.
        Dim lngId_planilha As Integer = Nothing
        Dim objSubGrupoDespesaEducacao As clsSubGrupoDespesaEducacao


        'Cria a coleção das despesas
        objPlanilhaSiopeDespesaColecao = New Collection()

        'Produzir instrução SQL
        strSQL = "              SELECT PS.ID "
        strSQL &= "          , PS.SUBFUNCAO_PADRAO "
        strSQL &= "          , PSTS.ID_TIPO_ENSINO_SUBGRUPO_DESPESA "
        strSQL &= "       FROM PLANILHA_SIOPE PS "
        strSQL &= " INNER JOIN PLANILHA_SIOPE_TIPO_ENSINO_SUBGRUPO_DESPESA PSTS "
        strSQL &= "         ON PSTS.ID_PLANILHA_SIOPE = PS.ID "
        strSQL &= "   ORDER BY PS.ID "
        ' Rows must arrive grouped by sheet ID. Otherwise the same sheet would be added again and
        ' the duplicate key would make Add throw.
        strSQL &= "          , PSTS.ID_TIPO_ENSINO_SUBGRUPO_DESPESA "

        'Executar instrução SQL
        If supConsultaSQL(strSQL, 0, glbDataBasePAODBC, objRS) Then
            'Passar para cada linha do recordset
            Do While Not objRS.EOF

                'Achar o Id_planilha
                If objRS.Item("Id").Value <> lngId_planilha Then
                    'Atribuir id planilha
                    lngId_planilha = objRS.Item("Id").Value

                    'Criar um objeto Planilha de Despesa
                    objPlanilhaSiopeDespesa = New PlanilhaSiopeDespesa()

                    'Preencher Planilha de despesa com o ID 
                    objPlanilhaSiopeDespesa.PlanilhaSiope.IdPlanilha = lngId_planilha

                    'Coloca do objeto na coleção
                    objPlanilhaSiopeDespesa.SubFuncaoPadrao = objRS.Item("SUBFUNCAO_PADRAO").Value
                    ' Keyed by the ID as text so ObterPlanilhasComRegras can look the sheet up by
                    ' ID.
                    objPlanilhaSiopeDespesaColecao.Add(objPlanilhaSiopeDespesa, CStr(objPlanilhaSiopeDespesa.PlanilhaSiope.IdPlanilha))

                End If

                'Adicionar Tipo de Ensino na planilha de despesa
                objSubGrupoDespesaEducacao = New clsSubGrupoDespesaEducacao()
                objSubGrupoDespesaEducacao.SubGrupoDespesaEducacaoId = objRS.Item("ID_TIPO_ENSINO_SUBGRUPO_DESPESA").Value

                ' If a type cannot be added, reading stops and the sheets collected so far are
                ' returned.
                If Not objPlanilhaSiopeDespesa.AdicionarTipoEnsino(objSubGrupoDespesaEducacao) Then
                    Exit Do
                End If

                objRS.MoveNext()

            Loop

            'atribuir coleção
            Return objPlanilhaSiopeDespesaColecao


        End If
    End Function


    ''' <summary>
    ''' Obter uma collection com todas as Planilhas que possuem regras de despesa
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ObterPlanilhasComRegras(Optional ByRef parMensagemErro As String = "") As Collection
        Dim objRS As DAORecordset
        Dim objPlanilhaDespesa As PlanilhaSiopeDespesa
        Dim objPlanilhaDespesaColecao As New Collection
        Dim objPlanilhasComSubGrupoDespesaColecao As Collection
        Dim objNatureza As NaturezaDespesaSiope
        Dim strSQL As String
        Dim lngId_planilha As Integer
        Dim objDespesaServico As NaturezaDespesaSiopeDAO
        Dim objNaturezaColecao As New Collection

        'validalr Mensagem de erro
        objDespesaServico = New NaturezaDespesaSiopeDAO
        ' If initialization or the nature load fails, the function returns Nothing.
        If objDespesaServico.Inicializar(glfDataVigencia, glfDataVigenciaFim, glfTipoRelacionamento, False) Then
            If objDespesaServico.ObterNaturezas(Torravo.CP.enuTipoBusca.Todas, Torravo.CP.enuNivelNatureza.Ambas, objNaturezaColecao, parMensagemErro) Then

                'Obter todas as planilhas
                objPlanilhasComSubGrupoDespesaColecao = Me.ObterTodasComTipoEnsino

                'Produzir instrução SQL 
                strSQL = "              SELECT PS.ID "
                strSQL &= "          , RSS.CD_SUBFUNCAO "
                strSQL &= "          , N.ID NATUREZAID "
                strSQL &= "          , PSN.QTD "
                ' A null directory comes back as an empty string, so the string assignment below
                ' does not receive a null.
                strSQL &= "          , COALESCE(PS.DIRETORIO_SISTEMA_SIOPE,'') as DIRETORIO_SISTEMA_SIOPE"
                strSQL &= "       FROM PLANILHA_SIOPE PS "
                strSQL &= " INNER JOIN REGRA_SIOPE RS "
                strSQL &= "         ON PS.ID = RS.ID_PLANILHA_SIOPE "
                strSQL &= " INNER JOIN REGRA_SUBFUNCAO_SIOPE RSS "
                strSQL &= "         ON RS.ID = RSS.ID_REGRA_SIOPE "
                ' QTD counts how often the same nature is linked to the same sheet. For example,
                ' two link rows for one nature give QTD = 2.
                strSQL &= " INNER JOIN ( SELECT ID_PLANILHA_SIOPE, ID_NATUREZA, COUNT(*) QTD FROM PLANILHA_SIOPE_NATUREZA GROUP BY ID_PLANILHA_SIOPE, ID_NATUREZA) PSN "
                strSQL &= "         ON PSN.ID_PLANILHA_SIOPE = PS.ID "
                strSQL &= " INNER JOIN NATUREZA N "
                strSQL &= "         ON N.ID = PSN.ID_NATUREZA "
                ' A sheet with 2 rule subfunctions and 3 natures yields 6 rows, grouped by sheet
                ' because of this order.
                strSQL &= "   ORDER BY PS.ID  "
                strSQL &= "          , N.CODIGO"

                'Executar instrução SQL
                If supConsultaSQL(strSQL, 0, glbDataBasePAODBC, objRS) Then
                    'Obter as planilhas agrupadas por SUBFUNCAO

                    'Passar para cada linha do recordset
                    Do While Not objRS.EOF

                        'Achar o Id_planilha
                        If objRS.Item("Id").Value <> lngId_planilha Then
                            'Atribuir id planilha
                            lngId_planilha = objRS.Item("Id").Value

                            'Pegar a planilha da coleção de planilhas que possui o sub grupo de despesa
                            objPlanilhaDespesa = objPlanilhasComSubGrupoDespesaColecao(CStr(objRS.Item("Id").Value))
                            ' The lookup needs the sheet to have an education-type row. Otherwise
                            ' it is missing from that collection and the key lookup fails.
                            objPlanilhaDespesa.RelacaoNaturezas = New Collection

                            'coloca planilha na coleção
                            objPlanilhaDespesaColecao.Add(objPlanilhaDespesa)

                            'Atribuir a subfunção 
                            objPlanilhaDespesa.SubFuncaoRegra = objRS.Item("CD_SUBFUNCAO").Value
                            ' Only the first row of each sheet sets SubFuncaoRegra and the
                            ' directory.
                            objPlanilhaDespesa.PlanilhaSiope.DiretorioSistemaSIOPE = objRS.Item("DIRETORIO_SISTEMA_SIOPE").Value
                        End If


                        'Pegar a natureza da coleção de natureza origem
                        objNatureza = funObterNaturezaPorId(objNaturezaColecao, objRS.Item("NATUREZAID").Value)

                        'Adiciona natureza à Planilha de despesa
                        objPlanilhaDespesa.PlanilhaSiope.Naturezas.Add(objNatureza)

                        'Adiciona a natureza em um grupo de naturezas relacionadas
                        If objRS.Item("QTD").Value > 1 And objPlanilhaDespesa.TemTipoEnsinoFundeb Then
                            ' Only natures linked more than once go here, and only for sheets with
                            ' a FUNDEB education type.
                            objPlanilhaDespesa.RelacaoNaturezas.Add(objNatureza)
                        End If

                        'Avançar próxima linha
                        objRS.MoveNext()
                    Loop

                    'atribuir coleção
                    Return objPlanilhaDespesaColecao

                End If
            End If
        End If
    End Function


    ''' <summary>
    ''' Processa a coleção de naturezas e retorna a naturezas, 
    ''' Caso a natureza não for encontrada retorna um nulo
    ''' </summary>
    ''' <param name="parNaturezas"></param>
    ''' <param name="parCodigoNatureza"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function funObterNaturezaPorId(ByVal parNaturezas As Collection, ByVal parCodigoNatureza As String) As NaturezaDespesaSiope
        Dim objNatureza As NaturezaDespesaSiope

        ' Linear scan done for every recordset row. Nothing is returned when no ID matches.
        For Each objNatureza In parNaturezas
            If objNatureza.Natureza.idNatureza = parCodigoNatureza Then
                Return objNatureza
            End If
        Next

    End Function
End Class
