' Imports revenue natures (natureza da receita) from an exported zip package into the PPA tables,
' then runs the follow-up fixes that depend on the exercise year. funImportaNaturezaReceita walks
' a master container and an occurrence container in lockstep. For each record, funAtualizaReceita
' decides whether to skip it, save it in full, or only refresh its descriptions, and the full
' saves go through the module-level glfNaturezaReceitaBD and glfNaturezaReceitaNegocio pair. Those
' shared objects are created at the start of funImportaNaturezaReceita and set to Nothing at its
' end, so any routine that uses them must run inside that call. After the loop the numbering
' counters are recalculated, and for exercises from 2016 on, invalid natures are deactivated in
' one transaction by funDesativaNaturezaReceitaInvalidaTCE before the group import runs.
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices
Imports GARMETIX.Financeira.Dominio.CP
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Aplicacao.Fabrica
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dominio.REINFTABLES
Imports VBLibrary

Partial Public Module modExportaDados
    Private glfPlanoContasBD As clsObjBancoDados
    Private glfPlanoContasNegocio As clsPlanoConta
    Private glfVigenciaBD As clsObjBancoDados
    Private glfVigenciaPlanoContasNegocio As clsPlanoContaVigencia
    Private glfVigenciaNaturezaReceitaNegocio As clsNaturezaRecVigencia
    Private glfVigenciaNaturezaDespesaNegocio As clsNaturezaDespVigencia
    Private glfNaturezaReceitaBD As clsObjBancoDados
    Private glfNaturezaReceitaNegocio As clsNaturezaReceita
    Private glfNaturezaDespesaBD As clsObjBancoDados
    Private glfNaturezaDespesaNegocio As clsNaturezaDespesa

    ''' <summary>
    ''' Public container declared here; no routine in this module reads or writes it.
    ''' </summary>
    Public glfDadosCritica As SULibrary.clsContainer
    ''' <summary>
    ''' Once set to True, later imports in the same process skip the revenue critique routines, so
    ''' they run at most once per run.
    ''' </summary>
    Private glfGerouCriticaNaturezaReceita As Boolean
    Private glfGerouCriticaNaturezaDespesa As Boolean
    Private glfGerouPlanoContaSiconfi As Boolean

    Private glfMsg As String = ""
    ''' <summary>
    ''' Code sets consulted by funAtualizaDespesa and funAtualizaReceita; an uninitialised HashSet
    ''' is Nothing, so each must be filled before the matching check runs.
    ''' </summary>
    Private glfNaturezasDespesasPPA As HashSet(Of String)
    Private glfNaturezasReceitasPPA As HashSet(Of String)

    Private glfExecutouRecalculo As Boolean

    Private glfImportouNaturezaSIGFIS As Boolean

    ''' <summary>
    ''' Returns False to make the caller skip the record and True to process it. When True,
    ''' parAtualizaSomenteDescricao tells the caller to update only the descriptions of the
    ''' occurrence dated pardtAlteracao.
    ''' </summary>
    Private Function funAtualizaReceita(cNaturezaReceita As clsContainerDB, cNaturezaReceitaOcorrencia As clsContainerDB, ByRef parAtualizaSomenteDescricao As Boolean, ByRef pardtAlteracao As Date) As Boolean
        ' Local despite the glf prefix, so each call starts with an empty container.
        Dim glfContainerPlanoConta As New SULibrary.clsContainer

        parAtualizaSomenteDescricao = False

        ' An occurrence with idSituacao 1 is only imported when its code is already in
        ' glfNaturezasReceitasPPA; any other situation value goes on to the checks below.
        If cNaturezaReceitaOcorrencia("idSituacao").AsInteger = 1 Then
            If Not glfNaturezasReceitasPPA.Contains(cNaturezaReceita("cdNaturezaReceita").AsString) Then
                funAtualizaReceita = False 'Não é PPA
                Exit Function
            End If
        End If

        ' For these UFs and for exercises 2016 or later the record is always processed in full,
        ' and the description-only flag stays False.
        If glbUFPrefeitura = "PR" Or glbUFPrefeitura = "SP" Or glbExercicio >= 2016 Then
            funAtualizaReceita = True
            Exit Function
        End If

        glfContainerPlanoConta.DeleteAll()
        glfContainerPlanoConta.DeleteFields()

        ' Finds the latest occurrence of this code dated in or before the exercise year. For
        ' example, with exercise 2015 and occurrences in 2013, 2014 and 2016, MAX picks the 2014
        ' one.
        Dim AstrSQL As AutoStringBuilder = "SELECT TOP 1 idSituacao, dtAlteracao "
        AstrSQL &= "FROM PPANaturezaReceita "
        AstrSQL &= "INNER JOIN PPANaturezaReceitaOcorrencia "
        AstrSQL &= "        ON PPANaturezaReceita.idNaturezaReceita = PPANaturezaReceitaOcorrencia.idNaturezaReceita "
        ' Single quotes are doubled so a code containing a quote still forms a valid SQL literal.
        AstrSQL &= "WHERE cdNaturezaReceita = '" & Replace(cNaturezaReceita("cdNaturezaReceita").AsString, "'", "''") & "'"
        AstrSQL &= "  AND dtAlteracao = (SELECT MAX(dtAlteracao) FROM PPANaturezaReceitaOcorrencia PPNRO"
        AstrSQL &= "                     WHERE PPNRO.idNaturezaReceita = PPANaturezaReceita.idNaturezaReceita"
        AstrSQL &= String.Format("                      AND YEAR(PPNRO.dtAlteracao) <= {0} )", glbExercicio)

        ' A failed query returns False, so the caller skips this record instead of aborting the
        ' import.
        If Not glfContainerPlanoConta.LoadFromSQL(AstrSQL, glbDataBasePAODBC, 512, False) Then
            funAtualizaReceita = False
            Exit Function
        End If

        If Not glfContainerPlanoConta.EOF Then

            ' When the latest stored occurrence has idSituacao 0, only its descriptions are
            ' refreshed, and its own dtAlteracao becomes the key of the caller's UPDATE.
            If glfContainerPlanoConta.Fields("idSituacao").AsInteger = 0 Then
                parAtualizaSomenteDescricao = True
                pardtAlteracao = glfContainerPlanoConta.Fields("dtAlteracao").AsDate
            End If

        End If

        funAtualizaReceita = True
    End Function

    ''' <summary>
    ''' Mirrors funAtualizaReceita for expense natures: False means skip the record, and True with
    ''' parAtualizaSomenteDescricao means update only the descriptions of the occurrence dated
    ''' pardtAlteracao.
    ''' </summary>
    Private Function funAtualizaDespesa(cNaturezaDespesa As clsContainerDB, cNaturezaDespesaOcorrencia As clsContainerDB, ByRef parAtualizaSomenteDescricao As Boolean, ByRef pardtAlteracao As Date) As Boolean
        Dim glfContainerPlanoConta As New SULibrary.clsContainer

        parAtualizaSomenteDescricao = False

        ' Occurrences with idSituacao 1 are skipped unless their code is in
        ' glfNaturezasDespesasPPA.
        If cNaturezaDespesaOcorrencia("idSituacao").AsInteger = 1 Then
            If Not glfNaturezasDespesasPPA.Contains(cNaturezaDespesa("cdNaturezaDespesa").AsString) Then
                funAtualizaDespesa = False 'Não é PPA
                Exit Function
            End If
        End If

        If glbUFPrefeitura = "PR" OrElse glbUFPrefeitura = "SP" OrElse glbExercicio >= 2016 Then
            funAtualizaDespesa = True
            Exit Function
        End If

        glfContainerPlanoConta.DeleteAll()
        glfContainerPlanoConta.DeleteFields()

        ' Unlike the revenue query there is no TOP 1, so if several occurrences share the latest
        ' date, only the row the container exposes after loading is examined.
        Dim AstrSQL As AutoStringBuilder = "SELECT idSituacao, dtAlteracao  "
        AstrSQL &= "FROM PPANaturezaDespesa  "
        AstrSQL &= "INNER JOIN PPANaturezaDespesaOcorrencia "
        AstrSQL &= "       ON PPANaturezaDespesa.idNaturezaDespesa = PPANaturezaDespesaOcorrencia.idNaturezaDespesa "
        AstrSQL &= "WHERE cdNaturezaDespesa = '" & Replace(cNaturezaDespesa("cdNaturezaDespesa").AsString, "'", "''") & "'"
        AstrSQL &= "  AND dtAlteracao = (SELECT MAX(dtAlteracao) FROM PPANaturezaDespesaOcorrencia PPNRO"
        AstrSQL &= "                     WHERE PPNRO.idNaturezaDespesa = PPANaturezaDespesa.idNaturezaDespesa "
        ' Restricts the MAX to occurrences whose year is not after glbExercicio.
        AstrSQL &= String.Format("                      AND YEAR(PPNRO.dtAlteracao) <= {0} )", glbExercicio)


        ' If the query fails, the function result keeps its default False, so the caller skips the
        ' record, as in the revenue version.
        If glfContainerPlanoConta.LoadFromSQL(AstrSQL, glbDataBasePAODBC, 512, False) Then
            If Not glfContainerPlanoConta.EOF Then
                If glfContainerPlanoConta.Fields("idSituacao").AsInteger = 0 Then
                    parAtualizaSomenteDescricao = True
                    pardtAlteracao = glfContainerPlanoConta.Fields("dtAlteracao").AsDate
                End If
            End If

            funAtualizaDespesa = True
        End If
    End Function


    ''' <summary>
    ''' Reads PPANaturezaReceitaOcorrencia and PPANaturezaReceita from the package, saves each
    ''' record, converts the children of last-base-level records to entity origin, and then runs the
    ''' counter, TCE and group follow-ups. Returns True only when every step succeeds, and messages
    ''' go into parTabMsgErro.
    ''' </summary>
    Public Function funImportaNaturezaReceita(glfArquivoZip As SULibrary.clsZIP _
                                              , glfListaTabelas As SULibrary.clsContainer _
                                              , glfArquivoOrigem As String _
                                              , ByVal locCarregaNiveisReceita As String _
                                              , ByRef parTabMsgErro() As typMsgErroAtualiza _
                                              , Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean
        Dim cContainerDBNaturezaReceita As New clsContainerDB
        Dim cContainerDBNaturezaReceitaOcorrencia As New clsContainerDB
        Dim LstrSQL As String = ""
        Dim IntIdUltimaNaturezaReceita As Integer




        ' Any runtime error jumps to TratarErro, which re-raises it with a revenue-import prefix
        ' added to the description.
        On Error GoTo TratarErro

        ' These shared objects are the ones funCarregaRegistroNaturezaReceita fills and Grava
        ' saves during the loop. AtualizaDados is set on the occurrence object before the pair is
        ' bound to the export database.
        glfNaturezaReceitaBD = New clsObjBancoDados
        glfNaturezaReceitaNegocio = New clsNaturezaReceita
        glfNaturezaReceitaNegocio.OcorrenciaObjNegocio.AtualizaDados = True

        glfNaturezaReceitaBD.Inicializar(glfNaturezaReceitaNegocio, GARMETIX.Financeira.Dominio.enuBancoFinanceira.bcoCPExportacao)

        ' The validity objects exist only for the duration of this import, because Final sets them
        ' back to Nothing.
        glfVigenciaBD = New clsObjBancoDados
        glfVigenciaNaturezaReceitaNegocio = New clsNaturezaRecVigencia


        glfVigenciaBD.Inicializar(glfVigenciaNaturezaReceitaNegocio, GARMETIX.Financeira.Dominio.enuBancoFinanceira.bcoCPExportacao)

        ' Locate positions glfListaTabelas on the table's row, and the FieldByName calls below
        ' read that row's table name and database id.
        glfListaTabelas.Locate("nmTabela", "PPANaturezaReceitaOcorrencia")

        cContainerDBNaturezaReceitaOcorrencia.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, CType(512, SULibrary.TipoParametro))
        ' Adds three columns beyond the table's own so the XML load can fill the code, level and
        ' last-level flag that the loop reads from occurrence rows.
        cContainerDBNaturezaReceitaOcorrencia.Data.AddField("cdNaturezaReceita", SULibrary.enuContainerDataType.tpString)
        cContainerDBNaturezaReceitaOcorrencia.Data.AddField("Nivel", SULibrary.enuContainerDataType.tpString)
        cContainerDBNaturezaReceitaOcorrencia.Data.AddField("idUltimoNivelTCEBaseOrigem", SULibrary.enuContainerDataType.tpString)

        Call cContainerDBNaturezaReceitaOcorrencia.Data.DeleteAll()
        ' Each table is extracted as "<table>.expdad" into glfArquivoOrigem and then loaded from
        ' there, so the folder must be writable.
        Call glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")
        Call cContainerDBNaturezaReceitaOcorrencia.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False)

        ' The master rows must appear in the same order as the occurrence rows, because the loop
        ' advances both containers together and treats the i-th occurrence as belonging to the
        ' i-th master record.
        glfListaTabelas.Locate("nmTabela", "PPANaturezaReceita")

        cContainerDBNaturezaReceita.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, glfListaTabelas.FieldByName("idDataBase").AsInteger, CType(512, SULibrary.TipoParametro))
        Call cContainerDBNaturezaReceita.Data.DeleteAll()
        Call glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")
        Call cContainerDBNaturezaReceita.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False)

        ' The current highest id seeds both counters passed to funCarregaRegistroNaturezaReceita.
        LstrSQL = "Select MAX(idNaturezaReceita) ultimoId from PPANaturezaReceita"

        Dim rsTab As New RecordSetFinanceira

        rsTab.setSQL(LstrSQL, 6)
        ' If the query fails, the function leaves with False before any record is touched.
        If Not rsTab.Exec Then
            GoTo Final
        End If

        IntIdUltimaNaturezaReceita = rsTab("ultimoId")

        ' The description-only UPDATE filters on idUltimaNaturezaReceita, so whatever value
        ' funCarregaRegistroNaturezaReceita leaves in it decides which row is updated.
        Dim idUltimaNaturezaReceita As Integer = rsTab("ultimoId")

        rsTab = Nothing

        Dim lUltimoRegistro As Integer = cContainerDBNaturezaReceita.Data.Count

        ' Runs before the loop, ahead of the first funAtualizaReceita call that consults
        ' glfNaturezasReceitasPPA.
        subInicializaListaReceita()

        Call cContainerDBNaturezaReceita.Data.MoveFirst
        Call cContainerDBNaturezaReceitaOcorrencia.Data.MoveFirst

        Dim cNaturezas As New SULibrary.clsContainer
        ' Receives Grava's message for the child conversions, and that text is appended to the
        ' failure entry.
        Dim sUltimoNivelTCEBaseOrigemPapi = ""

        'verifica para tratar primeiro registros que pertencem ao ultimo nivel de base
        If (Not cContainerDBNaturezaReceita.Data.EOF()) Then

            ' The maximum is the number of master rows; ProximoReg advances the bar once for every
            ' row, including skipped ones, so the bar ends full.
            If parAtualizaInformacoes IsNot Nothing Then
                parAtualizaInformacoes.subSetMaxProgressBarParcial(
                    cContainerDBNaturezaReceita.Data.Count,
                    "Atualizando Natureza da Receita")
            End If

            Do While (Not cContainerDBNaturezaReceita.Data.EOF())
                '28/05/2014 - Contorno -> nao importar o registro atribuindo '' a Codigo de Receita
                If cContainerDBNaturezaReceita("cdNaturezaReceita").AsString <> "" Then

                    ' Codes whose length differs from glbMascaraReceita are reformatted first, so
                    ' the PPA set lookup and the SQL comparisons use the masked form.
                    If Len(glbMascaraReceita) <> Len(cContainerDBNaturezaReceita("cdNaturezaReceita").AsString) Then
                        cContainerDBNaturezaReceita("cdNaturezaReceita").AsString = fugAjustaMascaraNaturezaReceita(cContainerDBNaturezaReceita.Data.FieldByName("cdNaturezaReceita").AsString)
                    End If

                    Dim AtualizaSomenteDescricao As Boolean
                    Dim dtAlteracao As Date

                    ' A skipped record still reaches ProximoReg, so progress and the last-level
                    ' conversion happen for it.
                    If Not funAtualizaReceita(cContainerDBNaturezaReceita, cContainerDBNaturezaReceitaOcorrencia, AtualizaSomenteDescricao, dtAlteracao) Then
                        GoTo ProximoReg
                    End If

                    Dim bEhNova As Boolean

                    ' A load failure jumps to TratarErro and aborts the whole import with a raised
                    ' error.
                    If Not funCarregaRegistroNaturezaReceita(idUltimaNaturezaReceita, cContainerDBNaturezaReceita, cContainerDBNaturezaReceitaOcorrencia, IntIdUltimaNaturezaReceita, bEhNova) Then
                        GoTo TratarErro
                    End If

                    ' Only the pre-2016 path of funAtualizaReceita can set the flag. The UPDATE
                    ' then rewrites just the two descriptions of the stored occurrence with that
                    ' id and date, leaving its situation untouched, and Grava is not called.
                    If AtualizaSomenteDescricao And glbExercicio < 2016 Then
                        'Atualiza somente se a natureza da receita estiver desativa, pois esse processo foi criado para evitar que uma natureza desativada pela entidade seja alterada.

                        LstrSQL = "UPDATE PPANaturezaReceitaOcorrencia "
                        LstrSQL = LstrSQL & " SET dsNaturezaReceita = " & funSQLAjustaString(cContainerDBNaturezaReceitaOcorrencia.Data.FieldByName("dsNaturezaReceita").AsString)
                        LstrSQL = LstrSQL & "   , dsDetalhadaNaturezaReceita = " & funSQLAjustaString(cContainerDBNaturezaReceitaOcorrencia.Data.FieldByName("dsDetalhadaNaturezaReceita").AsString)
                        LstrSQL = LstrSQL & " WHERE idNaturezaReceita = " & idUltimaNaturezaReceita
                        LstrSQL = LstrSQL & " AND dtAlteracao = " & funSQLAjustaData(dtAlteracao)

                        ' If the UPDATE cannot run, the import ends with False.
                        If Not supCreateRecordset(LstrSQL, 0, glbDataBasePA, glbDataBasePAODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
                            GoTo Final
                        End If

                        GoTo ProximoReg
                    Else
                        ' A failed Grava is logged with code 1 and a successful one with code 2,
                        ' and neither outcome stops the loop.
                        glfMsg = ""
                        If Not glfNaturezaReceitaBD.Grava(bEhNova, glfMsg) Then
                            subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunNaturezaReceita, parTabMsgErro, 1)
                        Else
                            subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunNaturezaReceita, parTabMsgErro, 2)
                        End If
                        ' Deleting and re-inserting the current rows leaves blank records, so the
                        ' next load does not inherit fields from this one.
                        glfNaturezaReceitaBD.Dados.Delete()
                        glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.Delete()
                        glfNaturezaReceitaBD.Dados.Insert()
                        glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.Insert()

                    End If

                End If
' Every row reaches this point, whether it was saved, skipped or only had its description updated.
ProximoReg:

                If parAtualizaInformacoes IsNot Nothing Then
                    parAtualizaInformacoes.subIncrementaProgressBarParcial()
                Else
                    sugProcessaEventos()
                End If

                'Verifica se o registro é do último nivel/ base antes do sigfis
                If cContainerDBNaturezaReceitaOcorrencia.Data.FieldByName("idUltimoNivelTCEBaseOrigem").AsString = "S" Then

                    ' The occurrence container holds its own copy of the code, which is masked
                    ' here the same way the master code was above.
                    If Len(glbMascaraReceita) <> Len(cContainerDBNaturezaReceitaOcorrencia("cdNaturezaReceita").AsString) Then
                        cContainerDBNaturezaReceitaOcorrencia("cdNaturezaReceita").AsString = fugAjustaMascaraNaturezaReceita(cContainerDBNaturezaReceitaOcorrencia.Data.FieldByName("cdNaturezaReceita").AsString)
                    End If

                    LstrSQL = ""
                    LstrSQL &= "  SELECT NR.*  "
                    LstrSQL &= "        ,NRO.*  "
                    ' glbPrefixoPPA is prepended to form the database name, so these tables are
                    ' read from the PPA database while the view comes from the movement database.
                    LstrSQL &= " FROM  " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita NR  "
                    LstrSQL &= "     , " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaOCorrencia NRO  "
                    LstrSQL &= " WHERE NR.idNaturezaReceita = NRO.idNaturezaReceita AND YEAR(NRO.dtAlteracao) = " & glbExercicio
                    LstrSQL &= "     AND EXISTS (  "
                    LstrSQL &= "         SELECT 1  "
                    LstrSQL &= "         FROM  " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita A  "
                    LstrSQL &= "         INNER JOIN DATAVIEW_NATUREZA_RECEITA B ON A.idNaturezaReceita = B.idNaturezaReceita  "
                    LstrSQL &= "         WHERE A.idNaturezaReceitaPai = (  "
                    LstrSQL &= "                 SELECT X.idNaturezaReceita  "
                    LstrSQL &= "                 FROM DATAVIEW_NATUREZA_RECEITA X  "
                    LstrSQL &= "                 WHERE X.cdNaturezaReceita = '" & Replace(cContainerDBNaturezaReceitaOcorrencia("cdNaturezaReceita").AsString, "'", "''") & "'  "
                    LstrSQL &= "                 )  "
                    LstrSQL &= "             AND A.idNaturezaReceita <> (  "
                    LstrSQL &= "                 SELECT X.idNaturezaReceita  "
                    LstrSQL &= "                 FROM DATAVIEW_NATUREZA_RECEITA X  "
                    LstrSQL &= "                 WHERE X.cdNaturezaReceita = '" & Replace(cContainerDBNaturezaReceitaOcorrencia("cdNaturezaReceita").AsString, "'", "''") & "'  "
                    LstrSQL &= "                 )  "
                    LstrSQL &= "             AND B.idOrigemNatureza <> 0   "
                    LstrSQL &= "             AND B.idNaturezaReceitaOcorrencia = NRO.idNaturezaReceitaOcorrencia  "
                    LstrSQL &= "             AND A.idNaturezaReceita = NR.idNaturezaReceita  "
                    LstrSQL &= "         )  "

                    ' cNaturezas is set to Nothing after each use, so it is re-created before
                    ' every query.
                    VB6SpecialMethods.AutoNew6(cNaturezas)

                    ' If the child query fails, the import ends with False.
                    If Not cNaturezas.LoadFromSQL(LstrSQL, glbDatabaseMvtoODBC, 0, False) Then
                        GoTo Final
                    End If

                    Do While Not cNaturezas.EOF
                        ' Both halves of the shared pair load the same joined row, which carries
                        ' the master and occurrence columns together.
                        glfNaturezaReceitaBD.Dados.LoadRecordFromContainer(cNaturezas)
                        glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.LoadRecordFromContainer(cNaturezas)

                        'Setando a origem da natureza da receita como 0, para ficar com origem "Criada pela Entidade"
                        glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.FieldByName("idOrigemNatureza").AsInteger = 0

                        ' Each child's result is logged individually, and a failure does not stop
                        ' the remaining children.
                        If glfNaturezaReceitaBD.Grava(False, sUltimoNivelTCEBaseOrigemPapi) Then
                            subAlimentaTabelaErro("A Natureza de Receita (" & cNaturezas.FieldByName("cdNaturezaReceita").AsString & ") foi convertida para uma origem Criada pela Entidade.", enuFuncionalidade.enuFunNaturezaReceita, parTabMsgErro, 2)
                        Else
                            subAlimentaTabelaErro("Não foi possível converter a Natureza de Receita (" & cNaturezas.FieldByName("cdNaturezaReceita").AsString & ") para uma natureza com origem Criada pela Entidade." & sUltimoNivelTCEBaseOrigemPapi, enuFuncionalidade.enuFunNaturezaReceita, parTabMsgErro, 1)
                        End If

                        ' Resets both rows after each child, as in the main loop.
                        glfNaturezaReceitaBD.Dados.Delete()
                        glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.Delete()
                        glfNaturezaReceitaBD.Dados.Insert()
                        glfNaturezaReceitaNegocio.OcorrenciaObjBD.Dados.Insert()

                        cNaturezas.MoveNext()
                    Loop

                    cNaturezas = Nothing
                End If

                ' Both containers advance together to keep the row pairing intact.
                cContainerDBNaturezaReceita.Data.MoveNext()
                cContainerDBNaturezaReceitaOcorrencia.Data.MoveNext()

            Loop

            'Recalculando a numeração final do Sigfis, para evitar duplicidade com as ocorrências que serão atualizado ou criadas
            If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.NaturezaReceita, glbDataBasePAODBC, 0, -1) Then
                GoTo Final
            End If

            If Not fugRecalculaProximaNumeracao(enumProximaNumeracao.VigenciaNaturezaRec, glbDataBasePAODBC, 0, -1) Then
                GoTo Final
            End If

            'Para as Entidades com exercício maior ou igual 2016 é feita a importação posterior, que vem do TCE/STN por intermédio da AuditCP
            If glbExercicio >= 2016 And cContainerDBNaturezaReceita.Data.Count > 0 Then

                If Not funDesativaNaturezaReceitaInvalidaTCE(parTabMsgErro, parAtualizaInformacoes) Then
                    GoTo Final
                End If

                If Not funReplicaNaturezaReceitaEntidade(parTabMsgErro, parAtualizaInformacoes) Then
                    GoTo Final
                End If

                If Not glfGerouCriticaNaturezaReceita Then
                    glfGerouCriticaNaturezaReceita = True
                    Call subGeraCriticaNaturezaDesativada_ContabilizacaoReferencia("Receita", parTabMsgErro)
                    Call subGeraCriticaNaturezaDesativada_Regra("Receita", parTabMsgErro)
                    Call subGeraCriticaReceita_NaturezaReceitaSintetica(parTabMsgErro)
                End If

            End If

            ' The group import runs for every exercise, but only when the package held at least
            ' one revenue nature.
            If Not funImportaNaturezaReceitaGrupo(glfArquivoZip _
                                                  , glfListaTabelas _
                                                  , glfArquivoOrigem _
                                                  , locCarregaNiveisReceita _
                                                  , parTabMsgErro _
                                                  , parAtualizaInformacoes) Then
                GoTo Final
            End If

        End If

        ' Reached only when every step above succeeded; an empty package also ends here with True,
        ' doing nothing beyond setup.
        funImportaNaturezaReceita = True

        GoTo Final

TratarErro:
        Call Err.Raise(Err.Number, Err.Source, "Erro durante a importação das Naturezas da Receita: " & vbNewLine & Err.Description)

' Releases the containers and the shared objects, so after this function returns,
' glfNaturezaReceitaBD and glfNaturezaReceitaNegocio are Nothing.
Final:

        rsTab = Nothing
        cContainerDBNaturezaReceita = Nothing
        cContainerDBNaturezaReceitaOcorrencia = Nothing

        glfVigenciaBD = Nothing
        glfVigenciaNaturezaReceitaNegocio = Nothing

        glfNaturezaReceitaBD = Nothing
        glfNaturezaReceitaNegocio = Nothing

    End Function

    ''' <summary>
    ''' Selects hierarchy descendants of problem natures and, in a single transaction, re-saves each
    ''' with an occurrence dated 1 January of the exercise, idSituacao 1 and idOrigemNatureza 0.
    ''' Returns True after commit, or False if the query fails or an error occurs.
    ''' </summary>
    Private Function funDesativaNaturezaReceitaInvalidaTCE(ByRef parTabMsgErro() As typMsgErroAtualiza, Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean
        'Em 2016 foi incluso verificação com Natureza de Receita Sintética
        'É verificado se existe uma Natureza de Receita Sintética que o TIPO é diferente de "Outros"

        Dim cTabela As New SULibrary.clsContainer
        Dim AstrSQL As String = ""
        Dim cContainerDBNaturezaReceita As New clsObjBancoDados
        Dim cNaturezaReceita As New clsNaturezaReceita
        Dim sMsgErroFunc As String = ""

        On Error GoTo TratarErro

        '10/04/2017 inclusão do critério do idOrigemNatureza, apenas as naturezas da receita criadas pelo TCE/STN deve ser desativadas
        '10/04/2017 Alteração da condição anterior do TCE ou NatReceitaPai <> 0 18/01/2018
        AstrSQL = ""
        ' The first branch takes natures with idTipoTC -1 that share a parent with an origin-1
        ' nature of the exercise whose idTipoTC is not -1. It also takes natures whose non-zero
        ' parent is missing from the view, and then returns every hierarchy row under them.
        AstrSQL &= "SELECT DISTINCT "
        AstrSQL &= "       NRO.* "
        AstrSQL &= "       ,NR.* "
        AstrSQL &= "  FROM (SELECT NR.idNaturezaReceita "
        AstrSQL &= "          FROM DATAVIEW_NATUREZA_RECEITA NR "
        AstrSQL &= "         WHERE (NR.idTipoTC = -1 "
        AstrSQL &= "                AND EXISTS (SELECT TOP 1 1 "
        AstrSQL &= "                              FROM DATAVIEW_NATUREZA_RECEITA NR2 "
        AstrSQL &= "                             WHERE NR2.idNaturezaReceitaPai = NR.idNaturezaReceitaPai "
        AstrSQL &= "                               AND YEAR(NR2.dtAlteracao) = " & glbExercicio
        AstrSQL &= "                               AND NR2.idOrigemNatureza = 1 "
        AstrSQL &= "                               AND NR2.idTipoTC <> -1)) "
        AstrSQL &= "            OR (NR.idNaturezaReceitaPai <> 0 "
        AstrSQL &= "                AND NOT EXISTS (SELECT TOP 1 1 "
        AstrSQL &= "                                  FROM DATAVIEW_NATUREZA_RECEITA PAI "
        AstrSQL &= "                                 WHERE PAI.idNaturezaReceita = NR.idNaturezaReceitaPai))) T "
        AstrSQL &= "  JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita HNR "
        AstrSQL &= "    ON HNR.idNaturezaReceitaPai = T.idNaturezaReceita "
        AstrSQL &= "  JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita NR "
        AstrSQL &= "    ON NR.idNaturezaReceita = HNR.idNaturezaReceita "
        AstrSQL &= "  JOIN DATAVIEW_NATUREZA_RECEITA NRO "
        AstrSQL &= "    ON NRO.idNaturezaReceita = NR.idNaturezaReceita "
        AstrSQL &= "UNION "
        ' The second branch takes idTipo 0 natures that have an idTipo 0 child. Unlike the first
        ' branch, it excludes the hierarchy row pointing to the nature itself, so only descendants
        ' are returned. UNION removes rows found by both branches.
        AstrSQL &= "SELECT DISTINCT "
        AstrSQL &= "       NRO.* "
        AstrSQL &= "       ,NR.* "
        AstrSQL &= "  FROM (SELECT NR.idNaturezaReceita "
        AstrSQL &= "          FROM DATAVIEW_NATUREZA_RECEITA NR "
        AstrSQL &= "         WHERE NR.idTipo = 0 "
        AstrSQL &= "           AND EXISTS (SELECT TOP 1 1 "
        AstrSQL &= "                         FROM DATAVIEW_NATUREZA_RECEITA FILHA "
        AstrSQL &= "                        WHERE FILHA.idTipo = 0 "
        AstrSQL &= "                          AND FILHA.idNaturezaReceitaPai = NR.idNaturezaReceita)) T "
        AstrSQL &= "  JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaReceita HNR "
        AstrSQL &= "    ON HNR.idNaturezaReceitaPai = T.idNaturezaReceita "
        AstrSQL &= "   AND HNR.idNaturezaReceita <> T.idNaturezaReceita "
        AstrSQL &= "  JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita NR "
        AstrSQL &= "    ON NR.idNaturezaReceita = HNR.idNaturezaReceita "
        AstrSQL &= "  JOIN DATAVIEW_NATUREZA_RECEITA NRO "
        AstrSQL &= "    ON NRO.idNaturezaReceita = NR.idNaturezaReceita "

        ' If the query fails, the function returns False before any transaction is opened.
        If Not cTabela.LoadFromSQL(AstrSQL, glbDatabaseMvtoODBC, 0, False) Then
            GoTo Final
        End If

        ' All saves below commit or roll back as one unit.
        Call sugBeginTrans()

        Do While Not cTabela.EOF
            ' The first row lazily binds the database object and sizes the progress bar, so an
            ' empty result initialises nothing and only commits an empty transaction.
            If cTabela.Index = 1 Then
                cContainerDBNaturezaReceita.Inicializar(cNaturezaReceita, GARMETIX.Financeira.Dominio.enuBancoFinanceira.bcoCPExportacao)
                If parAtualizaInformacoes IsNot Nothing Then
                    parAtualizaInformacoes.subSetMaxProgressBarParcial(
                        cTabela.Count,
                        "Desativando Naturezas da Receita inválidas para o TCE")
                End If

            End If

            cContainerDBNaturezaReceita.Dados.LoadRecordFromContainer(cTabela)
            cNaturezaReceita.OcorrenciaObjBD.Dados.LoadRecordFromContainer(cTabela)

            ' For example, an occurrence already dated the first day of the exercise keeps its id
            ' and is rewritten in place. Any other date gets id 0, so Grava stores a new
            ' occurrence.
            If cNaturezaReceita.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate <> CDate("01/01/" & glbExercicio) Then
                'Se não desativada em 01/01 do exercício, criar novo registro com o id 0, para ficar com a origem "Entidade" e não "TCE"
                cNaturezaReceita.OcorrenciaObjBD.Dados.FieldByName("idNaturezaReceitaOcorrencia").AsInteger = 0
            End If

            ' CDate("01/01/" & year) gives the same date whether the culture reads day or month
            ' first.
            cNaturezaReceita.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate = CDate("01/01/" & glbExercicio)
            cNaturezaReceita.OcorrenciaObjBD.Dados.FieldByName("idSituacao").AsInteger = 1
            cNaturezaReceita.OcorrenciaObjBD.Dados.FieldByName("idOrigemNatureza").AsInteger = 0

            sMsgErroFunc = ""

            ' A failed save is logged with code 1 but does not roll back the transaction, so the
            ' other rows are still committed.
            If cContainerDBNaturezaReceita.Grava(False, sMsgErroFunc) Then
                subAlimentaTabelaErro(
                    "A Natureza da Receita " & cContainerDBNaturezaReceita.Dados.FieldByName("cdNaturezaReceita").AsString &
                    " é inválida para o TCE e foi desativada.", enuFuncionalidade.enuFunNaturezaReceita, parTabMsgErro, 2)
            Else
                subAlimentaTabelaErro(
                    "Não foi possível desativar a Natureza da Receita " & cContainerDBNaturezaReceita.Dados.FieldByName("cdNaturezaReceita").AsString &
                    " inválida para o TCE. " & sMsgErroFunc, enuFuncionalidade.enuFunNaturezaReceita, parTabMsgErro, 1)
            End If

            If parAtualizaInformacoes IsNot Nothing Then
                parAtualizaInformacoes.subIncrementaProgressBarParcial()
            End If

            ' Resets both rows so the next load starts blank.
            cContainerDBNaturezaReceita.Dados.Delete()
            cNaturezaReceita.OcorrenciaObjBD.Dados.Delete()

            cContainerDBNaturezaReceita.Dados.Insert()
            cNaturezaReceita.OcorrenciaObjBD.Dados.Insert()

            ' Index equals Count only on the last row, so this notice is added once and only when
            ' at least one nature was processed.
            If cTabela.Index = cTabela.Count Then
                'Se for o último registro, imprimir mensagem de aviso
                subAlimentaTabelaErro("Em decorrência das alterações promovidas pela Atualização de Informações " &
                                      "das Naturezas da Receita, é necessário acessar a funcionalidade " &
                                      "disponível em CPADM \ Ajustes \ Manutenção das Alterações Realizadas pelo " &
                                      "TCE/STN, para verificação de possíveis ajustes necessários na Base de " &
                                      "Dados.", enuFuncionalidade.enuFunNaturezaReceita, parTabMsgErro, 2)
            End If

            cTabela.MoveNext
        Loop

        Call sugCommitTrans()
        funDesativaNaturezaReceitaInvalidaTCE = True
        GoTo Final


' The rollback runs only if a transaction is open. The result stays False, and execution continues
' into Final for cleanup.
TratarErro:

        If glbInTransacao Then
            Call sugRollBack()
        End If

Final:
        cTabela = Nothing
        cContainerDBNaturezaReceita = Nothing
        cNaturezaReceita = Nothing
    End Function
End Module
