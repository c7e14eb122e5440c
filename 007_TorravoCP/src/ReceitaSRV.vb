' Provides the receita service calls and the recordset wrapper used to query the financial
' databases. ReceitaSRV creates a fresh clsReceitaDAO or helper service on each call and hands
' results back as collections, dictionaries, sets or recordsets.
' ObterReceitasporIDNaturezacomSaldosMesBloqueado chains the blocked-month lookup,
' ObterReceitasSaldosMensais and a movement query into one set of natureza ids.
' RecordSetFinanceira must be loaded with setSQL or setSQLDB and then run with Exec (ExecSQL does
' both) before any navigation or field read, because every reader goes through glfSnapShot. Its
' Value property turns nulls into 0 or a single space according to the field type code, and
' Dispose closes the snapshot depending on the transaction state recorded when Exec ran.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Holds no fields; each method creates its own DAO or service objects, so no call depends on an
''' earlier one.
''' </summary>
Public Class ReceitaSRV

    Public Function ObterReceitaPorId(ByVal parReceitaId As Integer,
                                      ByVal parUnidadeGestoraId As Integer) As clsReceita

        Dim vlReceitaDAO As clsReceitaDAO
        vlReceitaDAO = New clsReceitaDAO

        ' Returns whatever the DAO gives for this receita and unidade gestora pair, with no checks
        ' here.
        ObterReceitaPorId = vlReceitaDAO.ObterReceitaPorId(parReceitaId, parUnidadeGestoraId)

    End Function

    Public Function ObterReceitaPorNatureza(ByVal parNaturezaID As Integer,
                                            ByVal parUnidadeGestoraId As Short) As Collection

        Dim vlLclsReceitaDAO As clsReceitaDAO
        Dim vlLclColecao As Collection

        vlLclsReceitaDAO = New clsReceitaDAO

        ' The DAO fills this collection in place, so when nothing matches the caller gets a Count
        ' of 0, which funExisteNaturezaReceitaVinculada tests.
        vlLclColecao = New Collection

        Call vlLclsReceitaDAO.ObterReceitaPorNatureza(parNaturezaID, parUnidadeGestoraId, vlLclColecao)

        ObterReceitaPorNatureza = vlLclColecao

    End Function

    Public Function ObterReceitasdeContribuicaoparaRPPS(ByVal parCdUnidadeGestora As Integer, ByVal parListaReceitas As Collection) As Boolean
        Dim vlobjReceitaDAO As New clsReceitaDAO
        ' The result mirrors the DAO's success flag; the receitas themselves arrive in
        ' parListaReceitas, which the caller must supply.
        ObterReceitasdeContribuicaoparaRPPS = False
        If vlobjReceitaDAO.ObterReceitasdeContribuicaoparaRPPS(parCdUnidadeGestora, parListaReceitas) Then
            ObterReceitasdeContribuicaoparaRPPS = True
        End If
    End Function

    Public Function funExisteNaturezaReceitaVinculada(ByVal parNaturezaID As Integer,
                                            ByVal parCodigoUnidadeGestora As Short) As Boolean

        ' True when at least one receita is linked to the natureza in that unidade gestora; the
        ' full natureza query runs just to be counted.
        funExisteNaturezaReceitaVinculada = ObterReceitaPorNatureza(parNaturezaID, parCodigoUnidadeGestora).Count > 0

    End Function

    ''' <summary>
    ''' Only ever sets parValidaIdentificacaoContribuite to True, never to False, so the caller must
    ''' initialise it. It becomes True only when the unidade gestora is found, the global UF is MG,
    ''' the unit's idRPPS is S, the RPPS contribution list loads, and that list holds a receita with
    ''' this unit and receita id.
    ''' </summary>
    Public Sub ValidarReceitaContribuicaoRPPS(ByVal parCdUG As Integer, ByVal parcdReceita As Integer, ByRef parValidaIdentificacaoContribuite As Boolean)
        Dim vllocObjUnidadeGestora As New clsUnidadeGestora
        Dim vllocListaReceitas As Collection
        Dim vlpUnidadeGestoraDTO As New UnidadeGestoraDTO
        Dim vlpMensagem As String = ""

        ' CShort requires parCdUG to fit in a Short; a larger code raises an overflow before the
        ' lookup runs.
        If vllocObjUnidadeGestora.ObterUnidadeGestora(CShort(parCdUG), vlpUnidadeGestoraDTO, vlpMensagem) Then

            vllocListaReceitas = New Collection
            If glbUFPrefeitura = "MG" And vlpUnidadeGestoraDTO.idRPPS = "S" Then

                If ObterReceitasdeContribuicaoparaRPPS(parCdUG, vllocListaReceitas) Then
                    For Each lReceita As clsReceita In vllocListaReceitas
                        ' Matches on both unit and id, with no early exit, so the whole list is
                        ' scanned even after a match.
                        If lReceita.UnidadeGestora = parCdUG And lReceita.ReceitaId = parcdReceita Then
                            parValidaIdentificacaoContribuite = True
                        End If
                    Next
                    For Each lReceita As clsReceita In vllocListaReceitas
                        lReceita = Nothing
                    Next
                    vllocListaReceitas = Nothing

                End If

            End If
            vlpUnidadeGestoraDTO = Nothing

        End If

    End Sub

    ''' <summary>
    ''' parinUGS goes to the balance service as text; the caller below builds it as a parenthesised
    ''' comma list such as (3,7). Returns False for a missing dictionary or for either failing step,
    ''' without saying which one failed.
    ''' </summary>
    Public Function ObterReceitasSaldosMensais(ByVal parinUGS As String, ByVal parMesInicial As Short, ByVal parMesFinal As Short, ByVal parDicionariodeReceitas As Dictionary(Of Integer, clsReceita)) As Boolean

        Dim vllocReceitaDAO As New clsReceitaDAO
        Dim vllocServicoSaldoReceita As New clsServicoSaldoReceita

        If parDicionariodeReceitas Is Nothing Then
            Return False
        End If

        ' Receitas are loaded into the caller's dictionary first, and the balance step then runs
        ' on that same dictionary.
        If Not vllocReceitaDAO.ObterReceitas(9999, parDicionariodeReceitas) Then
            Return False
        End If

        ' Months parMesInicial to parMesFinal are passed on unchanged; no range check is made
        ' here.
        If Not vllocServicoSaldoReceita.ObterSaldosMensais(parinUGS, parMesInicial, parMesFinal, parDicionariodeReceitas) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Builds the set of natureza ids that have figures within the months that every blocked
    ''' unidade gestora shares, combining receita balances with account movements.
    ''' </summary>
    Public Function ObterReceitasporIDNaturezacomSaldosMesBloqueado(ByVal parExercicio As Short) As HashSet(Of Integer)

        Dim vllocReceitasPorNatureza As New HashSet(Of Integer)

        Dim vllocEncerramentoMensal As New clsEncerramentoMensal
        Dim vllocListaNaturezasComMovimento As List(Of Integer)

        Dim vlplMesFinalBloqueado As Dictionary(Of Short, Short)
        Dim vllocContaCorrenteServico As New ContaCorrenteServico

        Dim vlpmessobreposicao As Short = 0

        Dim vlpinUGs As String = String.Empty

        ' Maps each unidade gestora to its last blocked month for the year; with no blocked unit,
        ' an empty set is returned.
        vlplMesFinalBloqueado = vllocEncerramentoMensal.ObterMesFinalBloqueadoporUG(parExercicio)

        If Not vlplMesFinalBloqueado.Count > 0 Then
            Return vllocReceitasPorNatureza
        End If

        ' The earliest blocked month across units is the period they all share. Example: unit 3
        ' blocked up to month 5 and unit 7 up to month 8 give 5, so months 1 to 5 are read.
        vlpmessobreposicao = vlplMesFinalBloqueado.Values.ToList().Min(Function(Mes) Mes)

        ' Turns the unit keys into the list text; for example, keys 3 and 7 become (3,7).
        vlpinUGs = String.Format("({0})", String.Join(",", vlplMesFinalBloqueado.Keys.ToList()))

        Dim vlpdicionarioReceitas As New Dictionary(Of Integer, clsReceita)

        ' A failed balance load throws an exception instead of returning a partial set.
        If Not ObterReceitasSaldosMensais(vlpinUGs, 1, vlpmessobreposicao, vlpdicionarioReceitas) Then
            Throw New Exception("Não foi possível obter os saldos das receitas por natureza. (ReceitaSRV)")
        End If

        For Each lreceita As clsReceita In vlpdicionarioReceitas.Values()
            ' When the shared month is 12, every receita's natureza is kept. Otherwise only
            ' receitas with a non-zero net initial forecast or net yearly collection count.
            ' Example: at month 5, a receita with both figures zero is skipped.
            If vlpmessobreposicao = 12 OrElse lreceita.Saldos.PrevisaoInicialLiquida <> 0 OrElse lreceita.Saldos.ArrecadacaoLiquidaAno <> 0 Then

                ' Several receitas can share one natureza; the set keeps each id once.
                If Not vllocReceitasPorNatureza.Contains(lreceita.NaturezaReceitaId) Then
                    vllocReceitasPorNatureza.Add(lreceita.NaturezaReceitaId)
                End If

            End If

        Next

        ' Adds naturezas that show movement in the current account service for the same units up
        ' to the same month, even when their receita balances were zero.
        vllocListaNaturezasComMovimento = vllocContaCorrenteServico.ObterListaNaturezaReceitaComMovimento(vlpmessobreposicao, vlpinUGs)

        For Each lNatureza As Integer In vllocListaNaturezasComMovimento
            If Not vllocReceitasPorNatureza.Contains(lNatureza) Then
                vllocReceitasPorNatureza.Add(lNatureza)
            End If
        Next

        Return vllocReceitasPorNatureza

    End Function

    ''' <summary>
    ''' True only for type 1 with level 3 to 7 or 9 to 16. Example: type 1 with level 8 gives False,
    ''' as does any level for type 2.
    ''' </summary>
    Public Function HabilitaTipoEnsinoRelacionamentoEducacao(ByVal paridTipo As Short, ByVal paridNivel As Short) As Boolean

        If paridTipo = 1 Then
            If (paridNivel >= 3 And paridNivel <= 7) OrElse (paridNivel >= 9 And paridNivel <= 16) Then
                HabilitaTipoEnsinoRelacionamentoEducacao = True
                Exit Function
            End If
        End If

        HabilitaTipoEnsinoRelacionamentoEducacao = False

    End Function

    Public Function ObterReceitasDuplicadas() As DAORecordset

        Dim vlReceitaDAO As clsReceitaDAO

        vlReceitaDAO = New clsReceitaDAO

        ' Hands back the DAO's recordset unchanged.
        ObterReceitasDuplicadas = vlReceitaDAO.ObterReceitasDuplicadas

    End Function

End Class

''' <summary>
''' Wraps one DAO recordset. A query is stored with setSQL or setSQLDB, Exec picks the database pair
''' from the bank code and opens it, and the readers and Move methods then work on that single
''' glfSnapShot until Dispose.
''' </summary>
Public Class RecordSetFinanceira
    Implements IDisposable

    ''' <summary>
    ''' Marks the bank as supplied through setSQLDB. Exec sends any value outside its listed cases
    ''' to CarregaSQL_Informado, which uses glfDataBase and glfDataBaseODBC.
    ''' </summary>
    Private Const Banco_Informado As Short = 999

    Private glfSnapShot As DAORecordset         'Snap Shot de saida

    Private glfSQL As String = ""               'Comando SQL
    Private glfBanco As enuBancoFinanceira      'Banco
    Private glfDataBase As DAODatabase          'Caso for especificado o Banco, serah informado a DataBase
    Private glfDataBaseODBC As DAODatabase      'Caso for especificado o Banco, serah informado a DataBaseODBC
    Private glfPlataforma As enuPlataforma      'Caso for especificado o Banco, serah definido a plataforma 

    ''' <summary>
    ''' Copied from glbInTransacao at the end of Exec; Dispose compares it with the global state at
    ''' that later time.
    ''' </summary>
    Private glfEmTransacao As Boolean           'Dispoe de uma transacao em andamento
    ''' <summary>
    ''' Passed straight to supCreateRecordset. setSQL and setSQLDB reset it on every call, so it
    ''' must be given again for each query.
    ''' </summary>
    Private glfParametrosSQL As Integer         'Numero de Parametros da SQL

    'Executa um SQL montado 
    'Retorno True=Sucesso
    Public Function ExecSQL(ByVal parSQL As String, ByVal parBanco As enuBancoFinanceira) As Boolean

        ' Zero parameters is the default for plain SQL text.
        ExecSQL = ExecSQL(parSQL, parBanco, 0)

    End Function

    Public Function ExecSQL(ByVal parSQL As String, ByVal parBanco As enuBancoFinanceira, ByVal parParametrosSQL As Integer) As Boolean

        'Tratamento de Erro
        Try

            ' The query is stored first because Exec reads only the fields, never arguments.
            Call setSQL(parSQL, parBanco, parParametrosSQL)

            ExecSQL = Exec()

        Catch vlError As Exception

            ' Errors are shown to the user in a message box and reported as False, not rethrown.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

            ExecSQL = False

        End Try

    End Function

    'Cria as propriedades DataBase e DataBaseODBC de acordo com o banco 
    'Retorno True=Sucesso
    Private Function CarregaSQL_CP(ByVal parSQL As String) As Boolean
        ' Each CarregaSQL_ helper only pairs one bank with its global DAO and ODBC databases; AR
        ' uses the IN pair.
        CarregaSQL_CP = CarregaSQL(parSQL, glbDatabaseCP, glbDataBaseCPODBC)
    End Function

    Private Function CarregaSQL_Mvto(ByVal parSQL As String) As Boolean
        CarregaSQL_Mvto = CarregaSQL(parSQL, glbDatabaseMvto, glbDatabaseMvtoODBC)
    End Function

    Private Function CarregaSQL_PL(ByVal parSQL As String) As Boolean
        CarregaSQL_PL = CarregaSQL(parSQL, glbDataBaseOR, glbDataBaseORODBC)
    End Function

    Private Function CarregaSQL_ST(ByVal parSQL As String) As Boolean
        CarregaSQL_ST = CarregaSQL(parSQL, glbDataBaseST, glbDataBaseSTODBC)
    End Function

    Private Function CarregaSQL_TC(ByVal parSQL As String) As Boolean
        CarregaSQL_TC = CarregaSQL(parSQL, glbDataBaseTC, glbDataBaseTCODBC)
    End Function

    Private Function CarregaSQL_PA(ByVal parSQL As String) As Boolean
        CarregaSQL_PA = CarregaSQL(parSQL, glbDataBasePA, glbDataBasePAODBC)
    End Function

    Private Function CarregaSQL_IA(ByVal parSQL As String) As Boolean
        CarregaSQL_IA = CarregaSQL(parSQL, glbDataBaseIA, glbDataBaseIAODBC)
    End Function

    Private Function CarregaSQL_AR(ByVal parSQL As String) As Boolean
        CarregaSQL_AR = CarregaSQL(parSQL, glbDataBaseIN, glbDataBaseINODBC)
    End Function

    Private Function CarregaSQL_Informado(ByVal parSQL As String) As Boolean
        ' Uses the databases stored by setSQLDB; if setSQLDB was never called, these fields are
        ' Nothing.
        CarregaSQL_Informado = CarregaSQL(parSQL, glfDataBase, glfDataBaseODBC)
    End Function

    Private Function CarregaSQL(ByVal parSQL As String,
                                ByVal parDataBase As DAODatabase,
                                ByVal parDatabaseODBC As DAODatabase) As Boolean

        Dim vltpRecordset As TipoRecordset

        'Tratamento de Erro
        Try

            ' Trimming first lets a statement with leading spaces still count as a SELECT.
            parSQL = Trim(parSQL)

            vltpRecordset = TipoRecordset.snapShot

            ' Only statements starting with SELECT open a snapshot. Anything else, and any
            ' statement containing the literal text SELECT * INTO in any case, runs as an action.
            ' Example: '  select id from t' opens a snapshot, while 'UPDATE t ...' executes.
            If Not parSQL.StartsWith("SELECT", StringComparison.OrdinalIgnoreCase) Then 'Diferente de SELECT
                vltpRecordset = TipoRecordset.Executa
            ElseIf parSQL.IndexOf("SELECT * INTO ", StringComparison.OrdinalIgnoreCase) >= 0 Then
                vltpRecordset = TipoRecordset.Executa
            End If

            ' Success means supCreateRecordset returned -1; that call receives glfSnapShot to
            ' fill.
            CarregaSQL = supCreateRecordset(parSQL,
                                            glfParametrosSQL,
                                            parDataBase,
                                            parDatabaseODBC,
                                            vltpRecordset,
                                            CInt(glfPlataforma),
                                            glfSnapShot) = -1

        Catch vlError As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

            CarregaSQL = False

        End Try

    End Function

    'Retorno a posicao atual 
    Public ReadOnly Property AbsolutePosition() As Integer
        Get
            ' This and the other readers and Move methods dereference glfSnapShot, so Exec must
            ' have succeeded first.
            AbsolutePosition = glfSnapShot.AbsolutePosition
        End Get
    End Property

    'Retorno se o posicionamento do glfSnapShot se encontra no inicio 
    Public ReadOnly Property BOF() As Boolean
        Get
            BOF = glfSnapShot.BOF
        End Get
    End Property

    'Retorno se o posicionamento do glfSnapShot se encontra no final 
    Public ReadOnly Property EOF() As Boolean
        Get
            EOF = glfSnapShot.EOF
        End Get
    End Property

    'Mostra o proximo regitro 
    Public Sub MoveNext()

        glfSnapShot.MoveNext()

    End Sub

    'Mostra o registro anterior 
    Public Sub MovePrevious()

        glfSnapShot.MovePrevious()

    End Sub

    'Vai para o ultimo registro 
    Public Sub MoveLast()

        glfSnapShot.MoveLast(0)

    End Sub

    'Vai para o primeiro registro 
    Public Sub MoveFirst()

        glfSnapShot.MoveFirst()

    End Sub

    'Retorna a quantidade de registros encontrados, Pode no sql server não retorna um valor real. 
    Public ReadOnly Property RecordCount() As Integer
        Get
            RecordCount = glfSnapShot.RecordCount
        End Get
    End Property

    'Collections de Fields 
    Public ReadOnly Property Fields() As DAOFields
        Get
            Fields = glfSnapShot.Fields
        End Get
    End Property

    'Define o comando sql, o banco a ser pesquisado e atualiza as variaveis globais glfDataBase
    'e glfDatabaseODBC
    Public Sub setSQL(ByVal parSQL As String, ByVal parBanco As enuBancoFinanceira)

        Call setSQL(parSQL, parBanco, 0)

    End Sub

    Public Sub setSQL(ByVal parSQL As String, ByVal parBanco As enuBancoFinanceira, ByVal parParametrosSQL As Integer)

        glfSQL = parSQL
        glfBanco = parBanco
        ' Resets the platform to SQL Server on every call; setSQLDB relies on calling this first
        ' and then overwriting it.
        glfPlataforma = enuPlataforma.SQLServer 'seleciona a Plataforma Default.
        glfParametrosSQL = parParametrosSQL

    End Sub

    'Define o comando sql, o banco de dados a ser pesquisado e atualiza as variaveis globais glfDataBase
    'e glfDatabaseODBC
    Public Sub setSQLDB(ByVal parSQL As String, ByVal parDataBase As DAODatabase, ByVal parDatabaseODBC As DAODatabase,
                        ByVal parPlataforma As enuPlataforma)

        Call setSQLDB(parSQL, parDataBase, parDatabaseODBC, parPlataforma, 0)

    End Sub

    Public Sub setSQLDB(ByVal parSQL As String, ByVal parDataBase As DAODatabase, ByVal parDatabaseODBC As DAODatabase,
                        ByVal parPlataforma As enuPlataforma, ByVal parParametrosSQL As Integer)

        ' Must run before the assignments below, because setSQL resets the platform and parameter
        ' count that are then replaced.
        Call setSQL(parSQL, Banco_Informado)
        glfDataBase = parDataBase
        glfDataBaseODBC = parDatabaseODBC
        glfPlataforma = parPlataforma
        glfParametrosSQL = parParametrosSQL

    End Sub

    'Executa o SQL carregado em glfSQL no banco definido em glfBanco 
    Public Function Exec() As Boolean

        ' Dispatches on glfBanco; any value not listed here uses the databases given to setSQLDB.
        Select Case glfBanco

            Case enuBancoFinanceira.CP

                Exec = CarregaSQL_CP(glfSQL)

            Case enuBancoFinanceira.MVTO

                Exec = CarregaSQL_Mvto(glfSQL)

            Case enuBancoFinanceira.PA

                Exec = CarregaSQL_PA(glfSQL)

            Case enuBancoFinanceira.ST

                Exec = CarregaSQL_ST(glfSQL)

            Case enuBancoFinanceira.PL

                Exec = CarregaSQL_PL(glfSQL)

            Case enuBancoFinanceira.TC

                Exec = CarregaSQL_TC(glfSQL)

            Case enuBancoFinanceira.IA

                Exec = CarregaSQL_IA(glfSQL)

            Case enuBancoFinanceira.AR

                Exec = CarregaSQL_AR(glfSQL)

            Case Else

                Exec = CarregaSQL_Informado(glfSQL)

        End Select

        ' Recorded whether or not loading succeeded, so Dispose knows if the snapshot was opened
        ' inside a transaction.
        glfEmTransacao = glbInTransacao

    End Function

    'Propriedade somente leitura que retorna o glfSnapShot do RecordSet.
    Public ReadOnly Property snapShot() As DAORecordset
        Get
            snapShot = glfSnapShot
        End Get
    End Property

    'OBS:A partir do acesso Value eu tambem modifico o tipo da variavel
    <System.Runtime.InteropServices.DispId(0)>
    Default Public Property Value(ByVal parNomeCampo) As Object
        Get

            ' Default member (DispId 0), so rs("campo") reads through here. Nulls are normalised
            ' by field type code: text code 10 becomes a string, and an empty one becomes a single
            ' space. The numeric codes listed give 0 for null, codes 12 and 18 give a space for
            ' null or empty, and other types come back unchanged.
            Dim vlCampo As DAOField
            Dim vlValor As Object

            'Obtem o Valor do Field
            vlCampo = snapShot.Fields.Item(parNomeCampo)
            ' Reads through snapShot, so this fails if Exec has not opened a recordset.
            vlValor = vlCampo.Value

            'Caso seja um Field de Caracteres (texto)
            If vlCampo.Type = 10 Then
                ' Concatenating with an empty string yields text, and an empty result is then
                ' replaced by one space. Example: a blank name field reads as ' '.
                Value = vlValor & ""
                'Caso string estah vazio, nao eh possivel registrar 
                'nulo na gravacao do recordset ArquivoDAT e CP 0201
                If Value = "" Then Value = " "
            Else

                Value = vlValor

                Select Case vlCampo.Type
                    Case 2, 3, 4, 5, 6, 7, 16, 19, 20, 21

                        'Caso Valor seja nulo, disponibiliza 0 ao inves de Null
                        If IsNull(Value) Then
                            ' A null in the listed numeric type codes comes back as 0.
                            Value = 0

                        End If

                    Case 12, 18

                        'Caso string seja nula, nao eh possivel registrar nulo na gravacao do recordset ArquivoDAT e CP 0201
                        If IsNull(Value) Then
                            Value = " "
                        ElseIf Value = "" Then
                            Value = " "
                        End If


                    Case Else
                        'Atualmente nao manipula boolean, nem moeda, nem Variant, nem numero.

                End Select


            End If

        End Get
        Set(ByVal parValor As Object)

        End Set
    End Property

    'O valor do campo pelos outros nomes que os chamadores lhe dao (Item, Campo, DBValue)
    Public ReadOnly Property Item(ByVal parNomeCampo) As Object
        Get
            Return Value(parNomeCampo)
        End Get
    End Property

    Public ReadOnly Property Campo(ByVal parNomeCampo) As Object
        Get
            Return Value(parNomeCampo)
        End Get
    End Property

    Public ReadOnly Property DBValue(ByVal parNomeCampo) As Object
        Get
            Return Value(parNomeCampo)
        End Get
    End Property

#Region "IDisposable Support"

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)

        ' Closes the snapshot only when a transaction is active now or none was active at Exec, so
        ' a snapshot opened inside a transaction that has since ended stays open. Close errors are
        ' swallowed, and in that case glfSnapShot keeps its reference.
        If Not glfSnapShot Is Nothing Then

            If glbInTransacao OrElse Not glfEmTransacao Then
                'Tratamento de Erro - Permissao
                Try
                    glfSnapShot.Close()
                    glfSnapShot = Nothing
                Catch
                End Try

            End If

        End If

    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
