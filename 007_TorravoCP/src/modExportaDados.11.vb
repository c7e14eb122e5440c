' Imports SICONFI accounting-matrix and SIGFIS data from a zipped backup into the local natureza,
' fonte and relationship tables, keeping natureza references consistent as records are written.
' funImportaMatrizSaldosContabeisNaturezas runs first: it writes vigências, níveis and naturezas
' and fills a DE-PARA dictionary that maps each natureza ID from the file to the ID read back
' after writing. The ocorrência, hierarquia and relacionamento importers take that dictionary and
' rewrite their natureza columns before writing. Hierarchy importers add only parent/child pairs
' not already in the database. Relationship importers back up the relationship table, clear the
' base-origin relationships and then write the new rows.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports System
Imports System.Collections.Generic
Imports Torravo.CP.RelacionamentoContaContabil
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports System.Linq
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.FM
Imports GARMETIX.Financeira.Dominio.Servicos.FM
Imports GARMETIX.Financeira.Dominio.Common.Extensions
Imports GARMETIX.Financeira.Dominio.IntegracaoSIAFI
Imports GARMETIX.Financeira.Dados.Criteria
Imports GARMETIX.Financeira.Aplicacao.CP
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.RF.Dominio

Partial Public Module modExportaDados
#Region "Variáveis Globais"

#End Region


#Region "Atualiza Fonte SIGFIS"
    ''' <summary>
    ''' Makes sure SIGFIS fonte/destinação data exists for the current exercise. It reads the SIGFIS
    ''' vigência that applies on 1 January of glbExercicio and, when the caller reports no vigência
    ''' for the exercise yet, asks FonteRecursoServico to create the fontes for the next vigência.
    ''' Any failure is raised as an ArgumentException, so the function either returns True or
    ''' throws.
    ''' </summary>
    Private Function funAtualizaFontesSIGFIS(ByVal parExisteVigenciaExercicio As Boolean) As Boolean
        Dim myFonteDestinacaoSRV As FonteDestinacaoServico = New FonteDestinacaoServico
        Dim myVigencia As FonteDestinacaoVigencia
        Dim dataVigencia As DateTime

        ' The vigência date is always 1 January of the exercise year held in glbExercicio.
        dataVigencia = New DateTime(glbExercicio, 1, 1)

        myFonteDestinacaoSRV.Inicializar(dataVigencia, enuOrigemFonteDestinacao.enuOrigemFonteDestinacao_Sigfis)

        myVigencia = New FonteDestinacaoVigencia
        ' ObterVigencia fills myVigencia; a False result is turned into an exception, not a False
        ' return.
        If Not myFonteDestinacaoSRV.ObterVigencia(myVigencia) Then
            Throw New ArgumentException("Erro ao consultar Vigência.")
        End If

        Dim mensagem As String
        ' Fontes are created only when the exercise has no vigência of its own and a SIGFIS
        ' vigência was found (non-zero Id); in every other case nothing is written.
        If Not parExisteVigenciaExercicio AndAlso myVigencia.Id <> 0 Then
            Dim mySRV As FonteRecursoServico = New FonteRecursoServico
            mySRV.Inicializar()
            ' The service reports its reason through mensagem, which becomes the exception text
            ' when creation fails.
            If Not mySRV.CriarFontesProximaVigencia(glbExercicio, glbUFPrefeitura, mensagem, True) Then
                Throw New ArgumentException(mensagem)
            End If
        End If

        Return True

    End Function

#End Region


#Region "Importação de Backup de Relacionamento da Fonte Destinação"
    ''' <summary>
    ''' Saves a backup of FONTEDESTINACAO_RELACIONAMENTO through RelacionamentosBackupSRV and passes
    ''' on its success flag unchanged.
    ''' </summary>
    Private Function funRealizarBackupRelacionamentoFonteDestinacao() As Boolean

        Dim srvBackupSR As New RelacionamentosBackupSRV

        Return srvBackupSR.GravarBackupRelacionamentosTabela("FONTEDESTINACAO_RELACIONAMENTO")

    End Function

#End Region

#Region "Retorna a hierarquia que já existe de natureza"
    ''' <summary>
    ''' Appends every existing natureza parent/child pair to parLista as the string "pai;filho", the
    ''' same key format the hierarchy importers build from file rows. Returns False only when the
    ''' query fails, leaving parLista untouched.
    ''' </summary>
    Private Function funRetornaHierarquiaNatureza(ByVal parLista As List(Of String)) As Boolean
        Dim myListaHier As New List(Of String)
        Dim myDaoRecordSet As DAORecordset
        Dim mySQL As String
        Dim myHier As String

        mySQL = "SELECT " &
                     "ID_NATUREZA_PAI, " &
                     "ID_NATUREZA_FILHO " &
                "FROM NATUREZA_HIERARQUIA"

        If Not supConsultaSQL(mySQL, 512, glbDataBasePAODBC, myDaoRecordSet) Then
            Return False
        End If

        ' An empty result leaves parLista as it was and still returns True.
        If Not myDaoRecordSet.EOF Then
            While Not myDaoRecordSet.EOF
                ' Key example: parent 40 and child 41 give "40;41"; the separator keeps 4;041 and
                ' 40;41 distinct.
                myHier = myDaoRecordSet("ID_NATUREZA_PAI").Value & ";" & myDaoRecordSet("ID_NATUREZA_FILHO").Value
                parLista.Add(myHier)
                myDaoRecordSet.MoveNext()
            End While
        End If

        myDaoRecordSet.Close()

        Return True


    End Function


#End Region
#Region "Retorna a hierarquia que já existe de fonte de destinação"
    ''' <summary>
    ''' Same as funRetornaHierarquiaNatureza, but reads FONTEDESTINACAO_HIERARQUIA and produces
    ''' "pai;filho" keys of fonte/destinação IDs.
    ''' </summary>
    Private Function funRetornaHierarquiaFonteDestinacao(ByVal parLista As List(Of String)) As Boolean
        Dim myListaHier As New List(Of String)
        Dim myDaoRecordSet As DAORecordset
        Dim mySQL As String
        Dim myHier As String


        mySQL = "SELECT " &
                            "ID_FONTEDESTINACAO_PAI, " &
                            "ID_FONTEDESTINACAO_FILHO " &
                    "FROM FONTEDESTINACAO_HIERARQUIA"


        If Not supConsultaSQL(mySQL, 512, glbDataBasePAODBC, myDaoRecordSet) Then
            Return False
        End If

        If Not myDaoRecordSet.EOF Then
            While Not myDaoRecordSet.EOF
                ' Key example: parent 7 and child 12 give "7;12".
                myHier = myDaoRecordSet("ID_FONTEDESTINACAO_PAI").Value & ";" & myDaoRecordSet("ID_FONTEDESTINACAO_FILHO").Value
                parLista.Add(myHier)
                myDaoRecordSet.MoveNext()
            End While
        End If

        myDaoRecordSet.Close()

        Return True


    End Function


#End Region

#Region "Importar Backup Natureza Ocorrência"
#Region "Matriz de Saldos Contábeis (Ocorrências das naturezas) [Sem Tabelas da Matriz de Salfos Contábeis (backup CP/app/RNC antiga)]"
    ''' <summary>
    ''' Loads the natureza ocorrência rows from the SICONFI backup, rewrites each ID_NATUREZA
    ''' through the DE-PARA dictionary built when naturezas were imported, writes the container and
    ''' then regenerates the integrity structure for the ocorrência table. A write failure returns
    ''' False; a failure to build the integrity structure throws.
    ''' </summary>
    Private Function funImportaMatrizSaldosContabeisNaturezaOcorrencia(ByVal parArquivoZip As clsZIP,
                                                ByVal parListaTabelas As clsContainer,
                                                ByVal parArquivoOrigem As String,
                                                ByVal parAtualizaInformacoes As clsAtualizaInformacoes,
                                                ByVal parnaturezaDictDEPARA As VB6Dictionary) As Boolean

        Dim myCripto As CriptoGlobal
        Dim myNaturezaOcorrenciaCDB As clsContainerDB

        myCripto = New CriptoGlobal

        ' The integrity helper must be initialized for the ocorrência table before it is asked to
        ' build the structure from the written container.
        myCripto.Inicializar(enuCriptoTabela.naturezaOcorrencia)

        myNaturezaOcorrenciaCDB = funImportaSICONFIConfiguraCarregaNaturezaOcorrencia(parArquivoZip, parListaTabelas, parArquivoOrigem)

        If parAtualizaInformacoes IsNot Nothing Then
            parAtualizaInformacoes.subSetDescricaoProgressBarParcial("Atualizando Matriz de Saldos Contábeis (Ocorrências das Naturezas)")
        End If

        ' With no rows nothing is written, but the progress bar is still advanced and True
        ' returned.
        If myNaturezaOcorrenciaCDB.Data.Count > 0 Then

            myNaturezaOcorrenciaCDB.Data.MoveFirst()
            While Not myNaturezaOcorrenciaCDB.Data.EOF

                ' IDs with no DE-PARA entry keep their file value; for example, with a mapping 15
                ' -> 230, a row with ID_NATUREZA 15 is written as 230, while a row with 99 and no
                ' entry stays 99.
                If parnaturezaDictDEPARA.Exists(myNaturezaOcorrenciaCDB.Data.FieldByName("ID_NATUREZA").AsInteger) Then
                    myNaturezaOcorrenciaCDB.Data.FieldByName("ID_NATUREZA").AsInteger = parnaturezaDictDEPARA(myNaturezaOcorrenciaCDB.Data.FieldByName("ID_NATUREZA").AsInteger)
                End If

                myNaturezaOcorrenciaCDB.Data.MoveNext()
            End While

            ' The cursor is left at EOF by the remapping loop, so it is rewound before Executar
            ' writes the container.
            myNaturezaOcorrenciaCDB.Data.MoveFirst()
            If Not myNaturezaOcorrenciaCDB.Executar() Then
                Return False
            End If

            ' Runs only after a successful write, because the structure is built from the
            ' container as it was stored.
            If Not myCripto.GeraEstruturaBackupPeloContainerDBOriginalGravado(myNaturezaOcorrenciaCDB) Then
                Throw New Exception("Falha indeterminada durante a atualização da integridade")
            End If
        End If

        ' Advanced once per call, whether or not rows were present.
        If parAtualizaInformacoes IsNot Nothing Then
            parAtualizaInformacoes.subIncrementaProgressBarParcial()
        End If

        Return True

    End Function

#End Region

#Region "Atualizar SIGFIS Natureza Ocorrência"
    ''' <summary>
    ''' SIGFIS counterpart of funImportaMatrizSaldosContabeisNaturezaOcorrencia: same remap, write
    ''' and integrity steps, differing only in the loader used and the progress text.
    ''' </summary>
    Private Function funImportaSIGFISNaturezaOcorrencia(ByVal parArquivoZip As clsZIP,
                                        ByVal parListaTabelas As clsContainer,
                                        ByVal parArquivoOrigem As String,
                                        ByVal parAtualizaInformacoes As clsAtualizaInformacoes,
                                        ByVal parnaturezaDictDEPARA As VB6Dictionary) As Boolean

        Dim myCripto As CriptoGlobal
        Dim myNaturezaOcorrenciaCDB As clsContainerDB

        myCripto = New CriptoGlobal

        myCripto.Inicializar(enuCriptoTabela.naturezaOcorrencia)

        ' Uses the SIGFIS loader, so the rows come from the SIGFIS part of the backup rather than
        ' the SICONFI one.
        myNaturezaOcorrenciaCDB = funImportaSIGFISConfiguraCarregaNaturezaOcorrencia(parArquivoZip, parListaTabelas, parArquivoOrigem)

        If parAtualizaInformacoes IsNot Nothing Then
            parAtualizaInformacoes.subSetDescricaoProgressBarParcial("Atualizando SIGFIS (Ocorrências das Naturezas)")
        End If

        If myNaturezaOcorrenciaCDB.Data.Count > 0 Then

            myNaturezaOcorrenciaCDB.Data.MoveFirst()
            While Not myNaturezaOcorrenciaCDB.Data.EOF

                If parnaturezaDictDEPARA.Exists(myNaturezaOcorrenciaCDB.Data.FieldByName("ID_NATUREZA").AsInteger) Then
                    myNaturezaOcorrenciaCDB.Data.FieldByName("ID_NATUREZA").AsInteger = parnaturezaDictDEPARA(myNaturezaOcorrenciaCDB.Data.FieldByName("ID_NATUREZA").AsInteger)
                End If

                myNaturezaOcorrenciaCDB.Data.MoveNext()
            End While

            myNaturezaOcorrenciaCDB.Data.MoveFirst()
            If Not myNaturezaOcorrenciaCDB.Executar() Then
                Return False
            End If

            If Not myCripto.GeraEstruturaBackupPeloContainerDBOriginalGravado(myNaturezaOcorrenciaCDB) Then
                Throw New Exception("Falha indeterminada durante a atualização da integridade")
            End If
        End If

        If parAtualizaInformacoes IsNot Nothing Then
            parAtualizaInformacoes.subIncrementaProgressBarParcial()
        End If

        Return True

    End Function
#End Region
#End Region
#Region "Importação da Matriz de Saldos Contábeis (Hierarquia das Naturezas)"
    ''' <summary>
    ''' Adds SICONFI natureza hierarchy pairs that are not yet in NATUREZA_HIERARQUIA. File rows are
    ''' remapped through DE-PARA first so they can be compared with stored pairs, then only missing
    ''' pairs are copied into a second container and written. Sets parRetorno to True on every path
    ''' that reaches the end, including when the file has no hierarchy rows.
    ''' </summary>
    Private Function funImportaMatrizSaldosContabeisHierarquiaNatureza(ByVal parArquivoZip As clsZIP,
                                                        ByVal parListaTabelas As clsContainer,
                                                        ByVal parArquivoOrigem As String,
                                                        ByVal parAtualizaInformacoes As clsAtualizaInformacoes,
                                                        ByVal parnaturezaDictDEPARA As VB6Dictionary,
                                                        ByRef parRetorno As Boolean) As Boolean

        Dim myNaturezaHierarquiaCDB As clsContainerDB
        Dim myNaturezaHierarquiaManSTNCDB As clsContainerDB
        Dim myListHieraquiaBanco As New List(Of String)

        If parAtualizaInformacoes IsNot Nothing Then
            parAtualizaInformacoes.subSetDescricaoProgressBarParcial("Atualizando Matriz de Saldos Contábeis (Hierarquia das Naturezas)")
        End If

        ' The container loaded with True holds the file rows; the one loaded with False receives
        ' the copies of missing pairs and is the one written.
        myNaturezaHierarquiaCDB = funImportaSICONFIConfiguraCarregaNaturezaHierarquia(parArquivoZip, parListaTabelas, parArquivoOrigem, True)
        myNaturezaHierarquiaManSTNCDB = funImportaSICONFIConfiguraCarregaNaturezaHierarquia(parArquivoZip, parListaTabelas, parArquivoOrigem, False)

        If myNaturezaHierarquiaCDB.Data.Count > 0 Then

            ' The existing pairs are read only when there is something to compare, and a query
            ' failure stops the import with False before anything is written.
            If Not funRetornaHierarquiaNatureza(myListHieraquiaBanco) Then
                Return False
            End If

            ' Both parent and child are remapped before any comparison, because stored pairs
            ' already use the post-import IDs.
            myNaturezaHierarquiaCDB.Data.MoveFirst()
            While Not myNaturezaHierarquiaCDB.Data.EOF

                If parnaturezaDictDEPARA.Exists(myNaturezaHierarquiaCDB.Data.FieldByName("ID_NATUREZA_PAI").AsInteger) Then
                    myNaturezaHierarquiaCDB.Data.FieldByName("ID_NATUREZA_PAI").AsInteger = parnaturezaDictDEPARA(myNaturezaHierarquiaCDB.Data.FieldByName("ID_NATUREZA_PAI").AsInteger)
                End If

                If parnaturezaDictDEPARA.Exists(myNaturezaHierarquiaCDB.Data.FieldByName("ID_NATUREZA_FILHO").AsInteger) Then
                    myNaturezaHierarquiaCDB.Data.FieldByName("ID_NATUREZA_FILHO").AsInteger = parnaturezaDictDEPARA(myNaturezaHierarquiaCDB.Data.FieldByName("ID_NATUREZA_FILHO").AsInteger)
                End If

                myNaturezaHierarquiaCDB.Data.MoveNext()
            End While

            ' Example: a file row 5;9 with DE-PARA 5 -> 40 and 9 -> 41 becomes "40;41"; if the
            ' database list already holds "40;41" the row is skipped, otherwise it is inserted.
            myNaturezaHierarquiaCDB.Data.MoveFirst()
            While Not myNaturezaHierarquiaCDB.Data.EOF

                Dim myNaturezaHierarquia As String = myNaturezaHierarquiaCDB.Data.FieldByName("ID_NATUREZA_PAI").AsString & ";" & myNaturezaHierarquiaCDB.Data.FieldByName("ID_NATUREZA_FILHO").AsString

                ' Contains on a List is a linear scan, so each file row is checked against every
                ' stored pair.
                If Not myListHieraquiaBanco.Contains(myNaturezaHierarquia) Then
                    myNaturezaHierarquiaManSTNCDB.Data.Insert()
                    myNaturezaHierarquiaManSTNCDB.Data.LoadRecordFromContainer(myNaturezaHierarquiaCDB.Data)
                End If
                myNaturezaHierarquiaCDB.Data.MoveNext()
            End While

            If myNaturezaHierarquiaManSTNCDB.Data.Count > 0 Then
                myNaturezaHierarquiaManSTNCDB.Data.MoveFirst()
                ' The progress bar is shown only for large writes, above 5000 rows.
                myNaturezaHierarquiaManSTNCDB.UsaBarraProgresso = myNaturezaHierarquiaManSTNCDB.Data.Count > 5000
                If Not myNaturezaHierarquiaManSTNCDB.Executar() Then
                    Return False
                End If
            End If

        End If

        ' parRetorno is what later relationship importers test before writing, so it must be set
        ' here once the hierarchy step has finished.
        parRetorno = True

        If parAtualizaInformacoes IsNot Nothing Then
            parAtualizaInformacoes.subIncrementaProgressBarParcial()
        End If

        Return True

    End Function

#End Region

#Region "Atualizar SIGFIS Hierarquia das Naturezas"
    ''' <summary>
    ''' SIGFIS counterpart of funImportaMatrizSaldosContabeisHierarquiaNatureza, with the same
    ''' remap, skip-existing and write steps and the same parRetorno result.
    ''' </summary>
    Private Function funImportaSIGFISHierarquiaNatureza(ByVal parArquivoZip As clsZIP,
                                                        ByVal parListaTabelas As clsContainer,
                                                        ByVal parArquivoOrigem As String,
                                                        ByVal parAtualizaInformacoes As clsAtualizaInformacoes,
                                                        ByVal parnaturezaDictDEPARA As VB6Dictionary,
                                                        ByRef parRetorno As Boolean) As Boolean

        Dim myNaturezaHierarquiaCDB As clsContainerDB
        Dim myNaturezaHierarquiaBANCOCDB As clsContainerDB
        Dim myListHieraquiaBanco As New List(Of String)

        If parAtualizaInformacoes IsNot Nothing Then
            parAtualizaInformacoes.subSetDescricaoProgressBarParcial("Atualizando SIGFIS (Hierarquia das Naturezas)")
        End If

        ' The True load gives the file rows and the False load the container that receives and
        ' writes missing pairs.
        myNaturezaHierarquiaCDB = funImportaSIGFISConfiguraCarregaNaturezaHierarquia(parArquivoZip, parListaTabelas, parArquivoOrigem, True)
        myNaturezaHierarquiaBANCOCDB = funImportaSIGFISConfiguraCarregaNaturezaHierarquia(parArquivoZip, parListaTabelas, parArquivoOrigem, False)

        If myNaturezaHierarquiaCDB.Data.Count > 0 Then

            If Not funRetornaHierarquiaNatureza(myListHieraquiaBanco) Then
                Return False
            End If

            myNaturezaHierarquiaCDB.Data.MoveFirst()
            While Not myNaturezaHierarquiaCDB.Data.EOF

                If parnaturezaDictDEPARA.Exists(myNaturezaHierarquiaCDB.Data.FieldByName("ID_NATUREZA_PAI").AsInteger) Then
                    myNaturezaHierarquiaCDB.Data.FieldByName("ID_NATUREZA_PAI").AsInteger = parnaturezaDictDEPARA(myNaturezaHierarquiaCDB.Data.FieldByName("ID_NATUREZA_PAI").AsInteger)
                End If

                If parnaturezaDictDEPARA.Exists(myNaturezaHierarquiaCDB.Data.FieldByName("ID_NATUREZA_FILHO").AsInteger) Then
                    myNaturezaHierarquiaCDB.Data.FieldByName("ID_NATUREZA_FILHO").AsInteger = parnaturezaDictDEPARA(myNaturezaHierarquiaCDB.Data.FieldByName("ID_NATUREZA_FILHO").AsInteger)
                End If

                myNaturezaHierarquiaCDB.Data.MoveNext()
            End While

            myNaturezaHierarquiaCDB.Data.MoveFirst()
            While Not myNaturezaHierarquiaCDB.Data.EOF

                Dim myNaturezaHierarquia As String = myNaturezaHierarquiaCDB.Data.FieldByName("ID_NATUREZA_PAI").AsString & ";" & myNaturezaHierarquiaCDB.Data.FieldByName("ID_NATUREZA_FILHO").AsString

                ' Pairs already stored, compared after remapping, are not inserted again.
                If Not myListHieraquiaBanco.Contains(myNaturezaHierarquia) Then
                    myNaturezaHierarquiaBANCOCDB.Data.Insert()
                    myNaturezaHierarquiaBANCOCDB.Data.LoadRecordFromContainer(myNaturezaHierarquiaCDB.Data)
                End If
                myNaturezaHierarquiaCDB.Data.MoveNext()
            End While

            If myNaturezaHierarquiaBANCOCDB.Data.Count > 0 Then
                myNaturezaHierarquiaBANCOCDB.Data.MoveFirst()
                ' Shows the progress bar only above 5000 rows.
                myNaturezaHierarquiaBANCOCDB.UsaBarraProgresso = myNaturezaHierarquiaBANCOCDB.Data.Count > 5000
                If Not myNaturezaHierarquiaBANCOCDB.Executar() Then
                    Return False
                End If
            End If

        End If

        parRetorno = True

        If parAtualizaInformacoes IsNot Nothing Then
            parAtualizaInformacoes.subIncrementaProgressBarParcial()
        End If

        Return True

    End Function

#End Region

#Region "Importar Matriz de Saldos Contábeis (Relacionamento das Receitas)"
    ''' <summary>
    ''' Imports the SICONFI natureza/receita relationships. Each row is matched to a local receita
    ''' natureza by its Nivel code and vigência date; unmatched rows are reported in parTabMsgErro
    ''' and left out. When the earlier steps set parRetorno, the relationship table is backed up,
    ''' base-origin relationships are removed, the matched rows are written and relationships are
    ''' then rebuilt by the natureza service.
    ''' </summary>
    Private Function funImportaMatrizSaldosContabeisRelacionamentoReceitas(ByVal parArquivoZip As clsZIP,
                                                        ByVal parListaTabelas As clsContainer,
                                                        ByVal parArquivoOrigem As String,
                                                        ByVal parAtualizaInformacoes As clsAtualizaInformacoes,
                                                        ByVal parnaturezaDictDEPARA As VB6Dictionary,
                                                        ByRef parRetorno As Boolean,
                                                        ByRef parTabMsgErro() As typMsgErroAtualiza) As Boolean

        Dim myBaseOrigemCDB As clsContainerDB
        Dim myBaseRelacionamentoCDB As clsContainerDB
        Dim myCripto As CriptoGlobal
        Dim idNaturezaReceita As Integer
        Dim myNCR As INaturezaNegocioServico
        ' One timestamp is taken up front so every row written in this run carries the same
        ' DATA_ALTERACAO.
        Dim myData As DateTime = DateTime.Now

        If parAtualizaInformacoes IsNot Nothing Then
            parAtualizaInformacoes.subSetDescricaoProgressBarParcial("Atualizando Matriz de Saldos Contábeis (Relacionamento das Receitas)")
        End If

        myCripto = New CriptoGlobal

        ' Integrity structure is built for the receita relationship table after its rows are
        ' written.
        myCripto.Inicializar(enuCriptoTabela.naturezaReceitaRelacionamento)

        ' The True load holds the file rows with their Nivel codes; the False load is the
        ' container that receives the matched rows and is written.
        myBaseOrigemCDB = funImportaSICONFIConfiguraCarregaNaturezaReceitaRelacionamento(parArquivoZip, parListaTabelas, parArquivoOrigem, True)
        myBaseRelacionamentoCDB = funImportaSICONFIConfiguraCarregaNaturezaReceitaRelacionamento(parArquivoZip, parListaTabelas, parArquivoOrigem, False)

        If myBaseOrigemCDB.Data.Count > 0 Then
            ' The cache is filled once, using the DATA_INICIO_VIGENCIA of the container's current
            ' record, before the per-row lookups below.
            CacheCadastros.CarregaTodasNaturezasReceita(myBaseOrigemCDB.Data.FieldByName("DATA_INICIO_VIGENCIA").AsDate)
        End If

        myBaseOrigemCDB.Data.MoveFirst()
        While Not myBaseOrigemCDB.Data.EOF

            ' Looks up the local receita natureza by vigência date and Nivel code; 0 means no
            ' match.
            idNaturezaReceita = CacheCadastros.ObterIDNaturezaReceita(myBaseOrigemCDB.Data.FieldByName("DATA_INICIO_VIGENCIA").AsDate, myBaseOrigemCDB.Data.FieldByName("Nivel").AsString)

            myBaseOrigemCDB.Data.FieldByName("ID_NATUREZA_RECEITA_TORRAVO").AsInteger = idNaturezaReceita

            ' Unmatched codes are reported with level 2 and are later excluded by the check on
            ' ID_NATUREZA_RECEITA_TORRAVO.
            If idNaturezaReceita = 0 Then
                glfMsg = "Natureza da Receita não encontrada: " & myBaseOrigemCDB.Data.FieldByName("Nivel").AsString & " "
                subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunSICONFI, parTabMsgErro, 2)
            End If

            myBaseOrigemCDB.Data.FieldByName("DATA_ALTERACAO").AsDate = myData

            ' Rows without a BASE_ORIGEM are marked "S".
            If String.IsNullOrEmpty(myBaseOrigemCDB.Data.FieldByName("BASE_ORIGEM").AsString) Then
                myBaseOrigemCDB.Data.FieldByName("BASE_ORIGEM").AsString = "S"
            End If

            If String.IsNullOrEmpty(myBaseOrigemCDB.Data.FieldByName("CD_USUARIO").AsString) Then
                ' The user code is padded to seven digits, so user 42 is stored as "0000042".
                myBaseOrigemCDB.Data.FieldByName("CD_USUARIO").AsString = Format(glbcdUsuarioAutentica, "0000000")
            End If

            myBaseOrigemCDB.Data.MoveNext()
        End While

        ' Nivel is only needed for the lookup above; it is removed from both containers so the
        ' copied records match the table's columns.
        myBaseOrigemCDB.Data.DeleteField("Nivel")

        ' Writing happens only when there are rows and parRetorno is already True from the earlier
        ' steps; otherwise the rows are prepared but nothing is stored.
        If (myBaseOrigemCDB.Data.Count > 0 And parRetorno = True) Then

            myBaseRelacionamentoCDB.Data.DeleteField("Nivel")

            myBaseOrigemCDB.Data.MoveFirst()

            While Not myBaseOrigemCDB.Data.EOF

                ' ID_NATUREZA is remapped through DE-PARA, and IDs without an entry keep their
                ' file value.
                If parnaturezaDictDEPARA.Exists(myBaseOrigemCDB.Data.FieldByName("ID_NATUREZA").AsInteger) Then
                    myBaseOrigemCDB.Data.FieldByName("ID_NATUREZA").AsInteger = parnaturezaDictDEPARA(myBaseOrigemCDB.Data.FieldByName("ID_NATUREZA").AsInteger)
                End If

                ' Only rows whose receita natureza was found (ID above 0) are copied into the
                ' container that gets written.
                If myBaseOrigemCDB.Data.FieldByName("ID_NATUREZA_RECEITA_TORRAVO").AsInteger > 0 Then
                    myBaseRelacionamentoCDB.Data.Insert()
                    myBaseRelacionamentoCDB.Data.LoadRecordFromContainer(myBaseOrigemCDB.Data)
                End If

                myBaseOrigemCDB.Data.MoveNext()

            End While

            If myBaseRelacionamentoCDB.Data.Count > 0 Then

                myNCR = New NaturezaReceitaSiconfiSRV

                ' The relationship type depends on the client license: Usuario when
                ' fugLicencaUsoCliente is True, BaseOrigem otherwise.
                If fugLicencaUsoCliente() Then
                    myNCR.Inicializar(CDate6("01/01/" & glbExercicio), enuOrigemNatureza.Siconfi, enuTipoRelacionamento.Usuario, False)
                Else
                    myNCR.Inicializar(CDate6("01/01/" & glbExercicio), enuOrigemNatureza.Siconfi, enuTipoRelacionamento.BaseOrigem, False)
                End If

                ' The backup is taken before removal so the current relationships are saved before
                ' they are deleted; a backup failure stops the import before anything is removed.
                If Not funRealizarBackupRelacionamentoNaturezaReceita() Then
                    Return False
                End If

                ' Clears the existing base-origin relationships so the written rows replace them
                ' instead of adding to them.
                myNCR.RemoverTodosRelacionamentosBaseOrigem()

                If Not myBaseRelacionamentoCDB.Executar Then
                    Return False
                End If

                ' Built from the container just written; a failure throws instead of returning
                ' False.
                If Not myCripto.GeraEstruturaBackupPeloContainerDBOriginalGravado(myBaseRelacionamentoCDB) Then
                    Throw New Exception("Falha indeterminada durante a atualização da integridade")
                End If

                ' When related naturezas already exist, the SICONFI service generates the
                ' breakdown relationships; otherwise relationships are built automatically.
                If myNCR.ExisteNaturezaRelacionada Then
                    DirectCast(myNCR, NaturezaReceitaSiconfiSRV).GerarRelacionamentoDesdobramentoBaseOrigem()
                Else
                    myNCR.RelacionarAutomaticamenteNegocioESistema(False, Nothing, True)
                End If

            End If


        End If

        ' Set even when nothing was written, so later steps see this one as finished.
        parRetorno = True

        If parAtualizaInformacoes IsNot Nothing Then
            parAtualizaInformacoes.subIncrementaProgressBarParcial()
        End If

        Return True

    End Function


#End Region

#Region "Importação de Backup de Relacionamento da Receita"
    ''' <summary>
    ''' Saves a backup of NATUREZA_RECEITA_RELACIONAMENTO and passes on the service's success flag.
    ''' </summary>
    Private Function funRealizarBackupRelacionamentoNaturezaReceita() As Boolean

        Dim srvBackupSR As New RelacionamentosBackupSRV

        Return srvBackupSR.GravarBackupRelacionamentosTabela("NATUREZA_RECEITA_RELACIONAMENTO")

    End Function

#End Region


#Region "Importar Matriz de Saldos Contábeis (Relacionamento das Despesas)"

    ''' <summary>
    ''' Despesa counterpart of funImportaMatrizSaldosContabeisRelacionamentoReceitas: same matching
    ''' by Nivel code and vigência, error reporting, backup, removal, write and relationship
    ''' rebuilding, applied to NATUREZA_DESPESA_RELACIONAMENTO. parRetorno is read as a gate but
    ''' left as received.
    ''' </summary>
    Private Function funImportaMatrizSaldosContabeisRelacionamentoDespesas(ByVal parArquivoZip As clsZIP,
                                                        ByVal parListaTabelas As clsContainer,
                                                        ByVal parArquivoOrigem As String,
                                                        ByVal parAtualizaInformacoes As clsAtualizaInformacoes,
                                                        ByVal parnaturezaDictDEPARA As VB6Dictionary,
                                                        ByRef parRetorno As Boolean,
                                                        ByRef parTabMsgErro() As typMsgErroAtualiza) As Boolean

        Dim myBaseOrigemCDB As clsContainerDB
        Dim myBaseRelacionamentoCDB As clsContainerDB
        Dim myCripto As CriptoGlobal
        Dim idNaturezaDespesa As Integer
        Dim myNDR As INaturezaNegocioServico
        Dim myData As DateTime = DateTime.Now
        If parAtualizaInformacoes IsNot Nothing Then
            parAtualizaInformacoes.subSetDescricaoProgressBarParcial("Atualizando Matriz de Saldos Contábeis (Relacionamento das Despesas)")
        End If

        myCripto = New CriptoGlobal

        myCripto.Inicializar(enuCriptoTabela.naturezaDespesaRelacionamento)

        myBaseOrigemCDB = funImportaSICONFIConfiguraCarregaNaturezaDespesaRelacionamento(parArquivoZip, parListaTabelas, parArquivoOrigem, True)
        myBaseRelacionamentoCDB = funImportaSICONFIConfiguraCarregaNaturezaDespesaRelacionamento(parArquivoZip, parListaTabelas, parArquivoOrigem, False)

        ' Rewinds first so the cache loads with the first row's DATA_INICIO_VIGENCIA and the loop
        ' below starts at the first row.
        myBaseOrigemCDB.Data.MoveFirst()
        If myBaseOrigemCDB.Data.Count > 0 Then
            CacheCadastros.CarregaTodasNaturezasDespesa(myBaseOrigemCDB.Data.FieldByName("DATA_INICIO_VIGENCIA").AsDate)
        End If

        While Not myBaseOrigemCDB.Data.EOF
            ' Returns 0 when no local despesa natureza matches the vigência date and Nivel code.
            idNaturezaDespesa = CacheCadastros.ObterIDNaturezaDespesa(myBaseOrigemCDB.Data.FieldByName("DATA_INICIO_VIGENCIA").AsDate, myBaseOrigemCDB.Data.FieldByName("Nivel").AsString)

            myBaseOrigemCDB.Data.FieldByName("ID_NATUREZA_DESPESA_TORRAVO").AsInteger = idNaturezaDespesa

            ' An unmatched expense code gives ID 0. The row is reported and then excluded from
            ' insertion by the check on ID_NATUREZA_DESPESA_TORRAVO.
            If idNaturezaDespesa = 0 Then
                glfMsg = "Natureza da Despesa não encontrada: " & myBaseOrigemCDB.Data.FieldByName("Nivel").AsString & " "
                subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunSICONFI, parTabMsgErro, 2)
            End If

            myBaseOrigemCDB.Data.FieldByName("DATA_ALTERACAO").AsDate = myData

            ' Rows without a BASE_ORIGEM are marked "S", and an empty CD_USUARIO gets the
            ' seven-digit authenticated user code below.
            If String.IsNullOrEmpty(myBaseOrigemCDB.Data.FieldByName("BASE_ORIGEM").AsString) Then
                myBaseOrigemCDB.Data.FieldByName("BASE_ORIGEM").AsString = "S"
            End If

            If String.IsNullOrEmpty(myBaseOrigemCDB.Data.FieldByName("CD_USUARIO").AsString) Then
                myBaseOrigemCDB.Data.FieldByName("CD_USUARIO").AsString = Format(glbcdUsuarioAutentica, "0000000")
            End If

            myBaseOrigemCDB.Data.MoveNext()
        End While

        ' Nivel is removed after the lookups so the copied records match the relationship table's
        ' columns.
        myBaseOrigemCDB.Data.DeleteField("Nivel")

        ' Rows are written only when there are any and parRetorno is True.
        If (myBaseOrigemCDB.Data.Count > 0 And parRetorno = True) Then

            myBaseRelacionamentoCDB.Data.DeleteField("Nivel")

            myBaseOrigemCDB.Data.MoveFirst()

            While Not myBaseOrigemCDB.Data.EOF

                If parnaturezaDictDEPARA.Exists(myBaseOrigemCDB.Data.FieldByName("ID_NATUREZA").AsInteger) Then
                    myBaseOrigemCDB.Data.FieldByName("ID_NATUREZA").AsInteger = parnaturezaDictDEPARA(myBaseOrigemCDB.Data.FieldByName("ID_NATUREZA").AsInteger)
                End If

                If myBaseOrigemCDB.Data.FieldByName("ID_NATUREZA_DESPESA_TORRAVO").AsInteger > 0 Then
                    myBaseRelacionamentoCDB.Data.Insert()
                    myBaseRelacionamentoCDB.Data.LoadRecordFromContainer(myBaseOrigemCDB.Data)
                End If
                myBaseOrigemCDB.Data.MoveNext()


            End While

            myBaseOrigemCDB.Data.MoveFirst()

            ' The service is initialized with 1 January of the exercise, whether or not any rows
            ' end up being written.
            myNDR = New NaturezaDespesaSiconfiSRV

            ' Usuario relationships when the client license check passes, BaseOrigem otherwise.
            If fugLicencaUsoCliente() Then
                myNDR.Inicializar(CDate6("01/01/" & glbExercicio), enuOrigemNatureza.Siconfi, enuTipoRelacionamento.Usuario, False)
            Else
                myNDR.Inicializar(CDate6("01/01/" & glbExercicio), enuOrigemNatureza.Siconfi, enuTipoRelacionamento.BaseOrigem, False)
            End If

            ' Backup, removal and writing happen only when at least one row was matched, so an
            ' import with no matches leaves the existing relationships in place.
            If myBaseRelacionamentoCDB.Data.Count > 0 Then

                If Not funRealizarBackupRelacionamentoNaturezaDespesa() Then
                    Return False
                End If

                myNDR.RemoverTodosRelacionamentosBaseOrigem()

                If Not myBaseRelacionamentoCDB.Executar Then
                    Return False
                End If

                ' Integrity structure is rebuilt from the container just written; a failure
                ' throws.
                If Not myCripto.GeraEstruturaBackupPeloContainerDBOriginalGravado(myBaseRelacionamentoCDB) Then
                    Throw New Exception("Falha indeterminada durante a atualização da integridade")
                End If

                ' Existing related naturezas lead to generated breakdowns; otherwise relationships
                ' are created automatically.
                If myNDR.ExisteNaturezaRelacionada Then
                    DirectCast(myNDR, NaturezaDespesaSiconfiSRV).GerarRelacionamentoDesdobramentoBaseOrigem()
                Else
                    myNDR.RelacionarAutomaticamenteNegocioESistema(False, Nothing, True)
                End If

            End If
        End If

        If parAtualizaInformacoes IsNot Nothing Then
            parAtualizaInformacoes.subIncrementaProgressBarParcial()
        End If

        Return True

    End Function


#End Region

#Region "Importação de Backup de Relacionamento da Natureza despesa"
    ''' <summary>
    ''' Saves a backup of NATUREZA_DESPESA_RELACIONAMENTO and passes on the service's success flag.
    ''' </summary>
    Private Function funRealizarBackupRelacionamentoNaturezaDespesa() As Boolean

        Dim srvBackupSR As New RelacionamentosBackupSRV

        Return srvBackupSR.GravarBackupRelacionamentosTabela("NATUREZA_DESPESA_RELACIONAMENTO")

    End Function

#End Region


#Region "Matriz de Saldos Contábeis (Plano de Contas da Fonte Siconfi)"


    ''' <summary>
    ''' Writes the SICONFI natureza tables in dependency order (vigência, then nível, then natureza)
    ''' and tracks how IDs change. Before each write the file ID is stored under a descriptive key;
    ''' after the write the ID is read again and the pair forms an old-to-new dictionary used to
    ''' rewrite the next table's foreign key. The result for naturezas is returned in
    ''' parnaturezaDictDEPARA for the other importers. parFinalizaExecucao is set to True only when
    ''' the natureza write fails.
    ''' </summary>
    Private Function funImportaMatrizSaldosContabeisNaturezas(ByVal parArquivoZip As clsZIP,
                                                      ByVal parListaTabelas As clsContainer,
                                                      ByVal parArquivoOrigem As String,
                                                      ByVal parAtualizaInformacoes As clsAtualizaInformacoes,
                                                      ByRef parnaturezaDictDEPARA As VB6Dictionary,
                                                      ByRef parFinalizaExecucao As Boolean) As Boolean

        ' Reset at entry so a caller sees True only when this call failed to write naturezas.
        parFinalizaExecucao = False
        Dim myNaturezaCDB As clsContainerDB
        Dim myNaturezaVigenciaCDB As clsContainerDB
        Dim myNaturezaNivelCDB As clsContainerDB
        Dim myCripto As CriptoGlobal

        Dim myNaturezaVigenciaDict As VB6Dictionary
        Dim myNaturezaVigenciaNatureza As VB6Dictionary

        Dim myNaturezaNivelDict As VB6Dictionary


        If parAtualizaInformacoes IsNot Nothing Then
            ' Sets the partial progress maximum to 5; the vigência and nível blocks replace it
            ' with their own row counts.
            parAtualizaInformacoes.subSetMaxProgressBarParcial(5, "Atualizando Matriz de Saldos Contábeis (Naturezas)")
        End If

        'pega o deppara das vigências e atualiza os códigos, caso a vigência (tabela) exista
        myNaturezaVigenciaCDB = funImportaConfiguraCarregaNaturezaSICONFIVigencia(parArquivoZip, parListaTabelas, parArquivoOrigem)
        myNaturezaNivelCDB = funImportaConfiguraCarregaNaturezaSICONFINivel(parArquivoZip, parListaTabelas, parArquivoOrigem)

        If myNaturezaVigenciaCDB.Data.Count > 0 Then

            If parAtualizaInformacoes IsNot Nothing Then
                parAtualizaInformacoes.subSetMaxProgressBarParcial(myNaturezaVigenciaCDB.Data.Count, "Atualizando Matriz de Saldos Contábeis (Vigência Natureza)")
            End If

            ' Maps DESCRICAO to the file ID before writing; DESCRICAO is the key that survives the
            ' write, since ID is read again afterwards.
            Dim myVigenciaDictAntes As New VB6Dictionary

            myNaturezaVigenciaCDB.Data.MoveFirst()
            While Not myNaturezaVigenciaCDB.Data.EOF

                myVigenciaDictAntes.Add(myNaturezaVigenciaCDB.Data.FieldByName("DESCRICAO").AsString, myNaturezaVigenciaCDB.Data.FieldByName("ID").AsInteger)
                myNaturezaVigenciaCDB.Data.MoveNext()

            End While

            ' After Executar the ID field is read again, so the loop below sees the ID as stored.
            If Not myNaturezaVigenciaCDB.Executar() Then
                Return False
            End If

            'coloco o deppara nas variaveis
            myNaturezaVigenciaDict = New VB6Dictionary

            myNaturezaVigenciaCDB.Data.MoveFirst()
            While Not myNaturezaVigenciaCDB.Data.EOF

                ' Example: vigência "X" with file ID 3 read back as 17 gives
                ' myNaturezaVigenciaDict(3) = 17.
                myNaturezaVigenciaDict.Add(myVigenciaDictAntes(myNaturezaVigenciaCDB.Data.FieldByName("DESCRICAO").AsString), myNaturezaVigenciaCDB.Data.FieldByName("ID").AsInteger)
                myNaturezaVigenciaCDB.Data.MoveNext()

            End While

        End If

        ' Níveis point to vigências, so they are remapped with the vigência dictionary built
        ' above.
        If myNaturezaNivelCDB.Data.Count > 0 Then

            If parAtualizaInformacoes IsNot Nothing Then
                parAtualizaInformacoes.subSetMaxProgressBarParcial(myNaturezaNivelCDB.Data.Count, "Atualizando Matriz de Saldos Contábeis (Nível Natureza)")
            End If

            Dim myNaturezaDictAntes As New VB6Dictionary

            myNaturezaNivelCDB.Data.MoveFirst()

            While Not myNaturezaNivelCDB.Data.EOF

                ' Replaces the file vigência ID with the stored one, e.g. 3 becomes 17.
                myNaturezaNivelCDB.Data.FieldByName("ID_NATUREZA_VIGENCIA").AsInteger = myNaturezaVigenciaDict(myNaturezaNivelCDB.Data.FieldByName("ID_NATUREZA_VIGENCIA").AsInteger)

                ' Níveis are keyed by description plus the already remapped vigência ID, such as
                ' "N-17", so equal descriptions under different vigências do not collide.
                myNaturezaDictAntes.Add(myNaturezaNivelCDB.Data.FieldByName("DESCRICAO").AsString & "-" & CStr(myNaturezaNivelCDB.Data.FieldByName("ID_NATUREZA_VIGENCIA").AsInteger), myNaturezaNivelCDB.Data.FieldByName("ID").AsInteger)


                myNaturezaNivelCDB.Data.MoveNext()

            End While

            ' After this write the nível IDs are read again to pair with the file IDs kept under
            ' the same keys.
            If Not myNaturezaNivelCDB.Executar() Then
                Return False
            End If

            myNaturezaVigenciaNatureza = New VB6Dictionary()
            myNaturezaNivelCDB.Data.MoveFirst()

            While Not myNaturezaNivelCDB.Data.EOF

                ' Builds file nível ID -> stored nível ID, e.g. a nível with file ID 8 read back
                ' as 52 gives entry 8 -> 52.
                myNaturezaVigenciaNatureza.Add(myNaturezaDictAntes(myNaturezaNivelCDB.Data.FieldByName("DESCRICAO").AsString & "-" & CStr(myNaturezaNivelCDB.Data.FieldByName("ID_NATUREZA_VIGENCIA").AsInteger)), myNaturezaNivelCDB.Data.FieldByName("ID").AsInteger)
                myNaturezaNivelCDB.Data.MoveNext()
            End While

        End If

        'alimenta tabela NATUREZA
        myCripto = New CriptoGlobal
        ' The integrity helper targets the SICONFI natureza table and is used after the natureza
        ' write.
        myCripto.Inicializar(enuCriptoTabela.naturezaSICONFI)

        myNaturezaCDB = funImportaSICONFIConfiguraCarregaNatureza(parArquivoZip, parListaTabelas, parArquivoOrigem)
        ' With no naturezas in the file the function ends here with True, leaving
        ' parnaturezaDictDEPARA as received and the progress bar not incremented.
        If myNaturezaCDB.Data.Count = 0 Then
            Return True
        End If

        If myNaturezaCDB.Data.Count > 0 Then

            myNaturezaCDB.Data.MoveFirst()

            myNaturezaNivelDict = New VB6Dictionary()

            While Not myNaturezaCDB.Data.EOF

                ' CODIGO is the key that links each natureza's file ID to the ID read back after
                ' the write.
                myNaturezaNivelDict.Add(myNaturezaCDB.Data.FieldByName("CODIGO").AsString, myNaturezaCDB.Data.FieldByName("ID").AsInteger)

                ' The natureza's nível reference is rewritten to the stored nível ID, e.g. 8
                ' becomes 52.
                myNaturezaCDB.Data.FieldByName("ID_NATUREZA_NIVEL").AsInteger = myNaturezaVigenciaNatureza(myNaturezaCDB.Data.FieldByName("ID_NATUREZA_NIVEL").AsInteger)

                myNaturezaCDB.Data.MoveNext()

            End While

            ' A failed natureza write sets parFinalizaExecucao so the caller can stop the whole
            ' import, not only this step.
            If Not myNaturezaCDB.Executar() Then
                parFinalizaExecucao = True
                Return False
            End If

            'gera o backup no APP
            If Not myCripto.GeraEstruturaBackupPeloContainerDBOriginalGravado(myNaturezaCDB) Then
                Throw New Exception("Falha indeterminada durante a atualização da integridade")
            End If

            'coloca o DEPARA dos códigos = id
            parnaturezaDictDEPARA = New VB6Dictionary()

            myNaturezaCDB.Data.MoveFirst()
            While Not myNaturezaCDB.Data.EOF

                ' Example: natureza CODIGO "C" with file ID 15 read back as 230 adds 15 -> 230,
                ' which is the mapping the ocorrência, hierarquia and relacionamento importers
                ' apply.
                parnaturezaDictDEPARA.Add(myNaturezaNivelDict(myNaturezaCDB.Data.FieldByName("CODIGO").AsString), myNaturezaCDB.Data.FieldByName("ID").AsInteger)

                myNaturezaCDB.Data.MoveNext()

            End While

        End If

        ' Advances the partial progress once after the natureza step completes.
        If parAtualizaInformacoes IsNot Nothing Then
            parAtualizaInformacoes.subIncrementaProgressBarParcial()
        End If
        Return True

    End Function


#End Region


End Module
