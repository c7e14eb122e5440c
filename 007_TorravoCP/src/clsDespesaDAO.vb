' Keeps one expense record ("despesa") in a typed field container and saves it to, or deletes it
' from, the movement database, alongside a set of stand-alone lookups. The constructor defines
' every field and seeds one record with defaults; callers then fill that record through Dados and
' call Grava or Exclui. Grava checks that the code is not already used as a secondary expense,
' upserts the Despesa row with eight category levels derived from the natureza code, and then
' updates SIOPE relationships for a replaced natureza. Exclui validates, removes dependent rows in
' a fixed order ending with Despesa itself, and can also update SIOPE relationships. The remaining
' public functions take all their input from parameters and read or write through the global
' connections, never touching the container.
Option Explicit On

Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Public Class clsDespesaDAO

    ''' <summary>
    ''' The single record that Grava, Exclui and their helpers read through Dados; its field set is
    ''' fixed by subInicializaContainer.
    ''' </summary>
    Private glfDados As SULibrary.clsContainer
    ''' <summary>
    ''' Connection used for the upsert and for most deletes in funExcluiDespesa. The existence
    ''' checks and several other queries use global connections directly, so replacing this one
    ''' through DataBaseMvto does not redirect them.
    ''' </summary>
    Private glfDataBaseMovto As VBLibrary.DAODatabase

    ''' <summary>
    ''' The container must exist before Class_Initialize_VB6 runs, because field definition and
    ''' default seeding both write into it.
    ''' </summary>
    Sub New()
        glfDados = New SULibrary.clsContainer
        glfDataBaseMovto = glbDatabaseMvtoODBC
        Class_Initialize_VB6()
    End Sub

    Private Sub Class_Initialize_VB6()
        Const C_MODULO = "clsDespesaDAO"
        Call subInicializaContainer()
    End Sub
    ''' <summary>
    ''' These names are the keys that FieldByName uses throughout this class, so renaming a field
    ''' here means changing every lookup of it. idIncorporacaoPatrimonial is the only text field.
    ''' </summary>
    Private Sub subInicializaContainer()
        Const C_MODULO = "subInicializaContainer"
        glfDados.AddField("cdUnidadeGestora", SULibrary.enuContainerDataType.constInteger)
        glfDados.AddField("cdDespesa", SULibrary.enuContainerDataType.constInteger)
        glfDados.AddField("cdDepartamento", SULibrary.enuContainerDataType.constInteger)
        glfDados.AddField("cdOrgao", SULibrary.enuContainerDataType.constInteger)
        glfDados.AddField("cdunidade", SULibrary.enuContainerDataType.constInteger)
        glfDados.AddField("cdFuncao", SULibrary.enuContainerDataType.constInteger)
        glfDados.AddField("cdPrograma", SULibrary.enuContainerDataType.constInteger)
        glfDados.AddField("cdSubprograma", SULibrary.enuContainerDataType.constInteger)
        glfDados.AddField("cdDestino", SULibrary.enuContainerDataType.constInteger)
        glfDados.AddField("cdProjetoAtividade", SULibrary.enuContainerDataType.constInteger)
        glfDados.AddField("cdSubprojetoSubatividade", SULibrary.enuContainerDataType.constInteger)
        glfDados.AddField("cdFonteRecurso", SULibrary.enuContainerDataType.constInteger)
        glfDados.AddField("idTipoDotacao", SULibrary.enuContainerDataType.constInteger)
        glfDados.AddField("idTipoVinculo", SULibrary.enuContainerDataType.constInteger)
        glfDados.AddField("idIncorporacaoPatrimonial", SULibrary.enuContainerDataType.constString)
        glfDados.AddField("idEsfera", SULibrary.enuContainerDataType.constInteger)
        glfDados.AddField("cdAplicacao", SULibrary.enuContainerDataType.constInteger)
        glfDados.AddField("idTipoDotacaoTCE", SULibrary.enuContainerDataType.constInteger)
        glfDados.AddField("idNaturezaDespesa", SULibrary.enuContainerDataType.constInteger)
        glfDados.AddField("idNaturezaDespesaAnterior", SULibrary.enuContainerDataType.constInteger)
        glfDados.AddField("IdPrecatorio", SULibrary.enuContainerDataType.constInteger)
        glfDados.AddField("idConsorcioPublico", SULibrary.enuContainerDataType.constInteger)
        glfDados.AddField("ID_VINCULO_DESPESA", SULibrary.enuContainerDataType.constInteger)
        glfDados.AddField("ID_COMPLEMENTO_FONTE", SULibrary.enuContainerDataType.constInteger)
        ' Values can only be assigned once the fields exist, so seeding has to be the last step.
        Call subInicializaValores()
    End Sub

    Private Sub subInicializaValores()
        Const C_MODULO = "subInicializaValores"

        ' Insert creates the current record that the FieldByName assignments below write into;
        ' without it there is no record to hold the defaults.
        Call glfDados.Insert()

        glfDados.FieldByName("cdUnidadeGestora").AsInteger = 0
        glfDados.FieldByName("cdDespesa").AsInteger = 0
        glfDados.FieldByName("cdDepartamento").AsInteger = 0
        glfDados.FieldByName("cdOrgao").AsInteger = 0
        glfDados.FieldByName("cdunidade").AsInteger = 0
        glfDados.FieldByName("cdFuncao").AsInteger = 0
        glfDados.FieldByName("cdPrograma").AsInteger = 0
        glfDados.FieldByName("cdSubprograma").AsInteger = 0
        glfDados.FieldByName("cdDestino").AsInteger = 0
        glfDados.FieldByName("cdProjetoAtividade").AsInteger = 0
        glfDados.FieldByName("cdSubprojetoSubatividade").AsInteger = 0
        glfDados.FieldByName("cdFonteRecurso").AsInteger = 0
        glfDados.FieldByName("idTipoDotacao").AsInteger = 0
        glfDados.FieldByName("idTipoVinculo").AsInteger = 0
        ' The only text field, so its default is the letter "N" rather than 0.
        glfDados.FieldByName("idIncorporacaoPatrimonial").AsString = "N"
        glfDados.FieldByName("idEsfera").AsInteger = 0
        glfDados.FieldByName("cdAplicacao").AsInteger = 0
        glfDados.FieldByName("idTipoDotacaoTCE").AsInteger = 0
        glfDados.FieldByName("idNaturezaDespesa").AsInteger = 0
        glfDados.FieldByName("idNaturezaDespesaAnterior").AsInteger = 0
        glfDados.FieldByName("IdPrecatorio").AsInteger = 0
        glfDados.FieldByName("idConsorcioPublico").AsInteger = 0
        glfDados.FieldByName("ID_COMPLEMENTO_FONTE").AsInteger = 0

    End Sub

#Region "Propriedades"
    ''' <summary>
    ''' Returns the same container instance rather than a copy, so a caller's edits are exactly what
    ''' Grava and Exclui act on.
    ''' </summary>
    Public ReadOnly Property Dados() As SULibrary.clsContainer
        Get
            Const C_MODULO = "glfDados"
            Return glfDados
        End Get
    End Property
    ''' <summary>
    ''' Write-only setter; it changes only the connection used where glfDataBaseMovto appears.
    ''' </summary>
    Public WriteOnly Property DataBaseMvto() As VBLibrary.DAODatabase
        Set(ByVal pValue As VBLibrary.DAODatabase)
            Const C_MODULO = "DataBaseMvto"
            glfDataBaseMovto = pValue
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Enforces a single rule before saving: the expense code must not already appear as
    ''' cdDespesaSecundaria. For example, with cdDespesa 1050 present in DespesaSecundaria, the
    ''' message names code 1050 and the function returns False.
    ''' </summary>
    Private Function funPodeGravar(ByRef parMensagemErro As String) As Boolean
        funPodeGravar = False
        If funExisteDespesaDesdobradaCadastrada(Dados.FieldByName("cdDespesa").AsInteger) Then
            parMensagemErro = "Não é possível gravar uma despesa com o código " &
                               CStr(Dados.FieldByName("cdDespesa").AsInteger) &
                               " pois o mesmo já foi utilizado em uma despesa desdobrada."
            Exit Function
        End If
        funPodeGravar = True
    End Function

    Private Function funExisteDespesaDesdobradaCadastrada(parCdDespesa As Integer) As Boolean
        Const C_MODULO = "funExisteDespesaDesdobradaCadastrada"
        ' The query has no unit filter, so a match in any cdUnidadeGestora blocks the save.
        funExisteDespesaDesdobradaCadastrada = supExisteSQL("SELECT 1 FROM DespesaSecundaria " &
                                            "WHERE cdDespesaSecundaria = " & parCdDespesa,
                                            512, glbDatabaseMvtoODBC)
    End Function

    ''' <summary>
    ''' Builds an update-or-insert against Despesa keyed by cdUnidadeGestora and cdDespesa, so an
    ''' existing key is updated and a new key is inserted. It returns True only when the natureza
    ''' row is found, Executar succeeds and the backup structure is generated; every other path
    ''' reaches End Function and returns the Boolean default False.
    ''' </summary>
    Private Function funInsereDespesa() As Boolean
        Dim xContainerDB = New clsContainerDB
        Dim gobjCriptoGlobal As New CriptoGlobal

        ' The crypto helper has to be set up for the VBDespesa table before it builds the backup
        ' from the container that was written.
        gobjCriptoGlobal.Inicializar(GARMETIX.Financeira.Dominio.enuCriptoTabela.VBDespesa)

        xContainerDB.InicializarDB("Despesa", Nothing,
                                   glfDataBaseMovto,
                                   glbPlataforma, 512, 0)
        xContainerDB.CamposChave = "cdUnidadeGestora,cdDespesa"
        xContainerDB.Servico = enumContainerDBServico.enuUpdateInsert
        ' Copies the current values of glfDados into the write container; the category fields
        ' below are filled in on that copy, not on glfDados.
        xContainerDB.Data.LoadRecordFromContainer(glfDados)

        Dim xRsNaturezaDespesa As VBLibrary.DAORecordset
        ' The natureza code is read from PPANaturezaDespesa on the PA connection. If the query
        ' fails or returns no row, nothing is written and the save reports False.
        If supConsultaSQL("SELECT cdNaturezaDespesa FROM PPANaturezaDespesa WHERE idNaturezaDespesa = " & CStr(glfDados.FieldByName("idNaturezaDespesa").AsInteger), 0, glbDataBasePAODBC, xRsNaturezaDespesa) Then
            If Not xRsNaturezaDespesa.EOF Then
                ' All eight levels come from the same cdNaturezaDespesa text, passed to
                ' funRetornaNivel with level numbers 1 through 8.
                xContainerDB.Data.FieldByName("cdCategoriaNivel1").AsInteger = funRetornaNivel(CStr(xRsNaturezaDespesa!cdNaturezaDespesa.Value), 1)
                xContainerDB.Data.FieldByName("cdCategoriaNivel2").AsInteger = funRetornaNivel(CStr(xRsNaturezaDespesa!cdNaturezaDespesa.Value), 2)
                xContainerDB.Data.FieldByName("cdCategoriaNivel3").AsInteger = funRetornaNivel(CStr(xRsNaturezaDespesa!cdNaturezaDespesa.Value), 3)
                xContainerDB.Data.FieldByName("cdCategoriaNivel4").AsInteger = funRetornaNivel(CStr(xRsNaturezaDespesa!cdNaturezaDespesa.Value), 4)
                xContainerDB.Data.FieldByName("cdCategoriaNivel5").AsInteger = funRetornaNivel(CStr(xRsNaturezaDespesa!cdNaturezaDespesa.Value), 5)
                xContainerDB.Data.FieldByName("cdCategoriaNivel6").AsInteger = funRetornaNivel(CStr(xRsNaturezaDespesa!cdNaturezaDespesa.Value), 6)
                xContainerDB.Data.FieldByName("cdCategoriaNivel7").AsInteger = funRetornaNivel(CStr(xRsNaturezaDespesa!cdNaturezaDespesa.Value), 7)
                xContainerDB.Data.FieldByName("cdCategoriaNivel8").AsInteger = funRetornaNivel(CStr(xRsNaturezaDespesa!cdNaturezaDespesa.Value), 8)
                If xContainerDB.Executar() Then
                    ' The Despesa row has already been written at this point, so a False here does
                    ' not mean nothing was saved.
                    If Not gobjCriptoGlobal.GeraEstruturaBackupPeloContainerDBOriginalGravado(xContainerDB) Then Return False
                    Return True
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Steps run in this order and stop at the first failure: validation, upsert, then the SIOPE
    ''' update. Only the validation step fills parMensagemErro. The caller must set
    ''' idNaturezaDespesaAnterior in Dados for the SIOPE step to do anything.
    ''' </summary>
    Public Function Grava(ByRef parMensagemErro As String) As Boolean
        If Not funPodeGravar(parMensagemErro) Then Return False
        If Not funInsereDespesa() Then Return False

        ' CShort narrows the unit code to Short, so a value outside the Short range throws an
        ' overflow exception instead of returning False.
        If Not funAtualizaRelacionamentoSIOPE(glfDados.FieldByName("idNaturezaDespesa").AsInteger,
                                              glfDados.FieldByName("idNaturezaDespesaAnterior").AsInteger,
                                              CShort(glfDados.FieldByName("cdUnidadeGestora").AsInteger)) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Public three-argument overload. It only acts when an earlier natureza is known and differs
    ''' from the new one. For example, anterior 0 does nothing; anterior 30 with new 31 calls
    ''' funAtualizarExcluirRelacionamentoSIOPE(30, unit); anterior 31 with new 31 does nothing.
    ''' </summary>
    Public Function funAtualizaRelacionamentoSIOPE(parNaturezaDespesa As Integer, parNaturezaDespesaAnterior As Integer, parCodigoUnidadeGestora As Short) As Boolean
        'A rotina deve apagar e incluir o relacionamento das despesas em vigor nos casos de inclusão e de alteração da despesa 
        'atualizando a natureza da despesa da despesa correspondente

        If parNaturezaDespesaAnterior <> 0 AndAlso parNaturezaDespesa <> parNaturezaDespesaAnterior Then
            If Not funAtualizarExcluirRelacionamentoSIOPE(parNaturezaDespesaAnterior, parCodigoUnidadeGestora) Then Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' A zero code is rejected first. Otherwise deletion is blocked only when both service checks
    ''' return True; if either returns False, deletion may proceed.
    ''' </summary>
    Private Function funPodeExcluir(ByRef parMensagemErro As String) As Boolean
        funPodeExcluir = False
        If Dados.FieldByName("cdDespesa").AsInteger = 0 Then
            parMensagemErro = "Não foi informado o código da despesa para exclusão."
            Exit Function
        End If
        Dim objNaturezaDespesaSistemaSRV As New NaturezaDespesaSistemaSRV
        If objNaturezaDespesaSistemaSRV.naturezaDespesaRelacionada(Dados.FieldByName("cdDespesa").AsInteger) _
            AndAlso objNaturezaDespesaSistemaSRV.ultimaDespesaVinculada(Dados.FieldByName("cdDespesa").AsInteger, Dados.FieldByName("idNaturezaDespesa").AsInteger) Then
            parMensagemErro = "Não é possível excluir a despesa, pois a sua natureza da despesa possui relacionamento com as naturezas de despesas do SIOPE."
            Exit Function
        End If

        funPodeExcluir = True
    End Function

    ''' <summary>
    ''' Removes SIOPS relationship rows for this expense whose dtVigencia falls in the global
    ''' exercise year, using the PA connection. If the statement fails, the function returns the
    ''' Boolean default False.
    ''' </summary>
    Public Function ExcluiRelacionamentoSIOPS(parCdDespesa As Integer) As Boolean
        If supExecutaSQL("DELETE FROM NaturezaDespesaRelacSIOPS " &
                             " WHERE cdDespesa = " & CStr(parCdDespesa) &
                             "   AND YEAR(dtVigencia) = " & CStr(glbExercicio),
                        0, glbDataBasePAODBC) Then
            Return True
        End If
    End Function

    ''' <summary>
    ''' Deletes dependents first and the Despesa row last, returning at the first failed step. No
    ''' transaction is opened here, so deletes made before a failure remain applied.
    ''' </summary>
    Private Function funExcluiDespesa() As Boolean
        Const C_MODULO = "funExcluiDespesa"

        Dim objDespesaEducacaoSRV As New clsDespesaEducacaoServico

        Dim xGrupoDespesaSecundaria As New clsGrupoDespesa

        ' The education service must initialize successfully before it can remove the expense's
        ' group, so a failure here stops the deletion before anything is removed.
        If Not objDespesaEducacaoSRV.Inicializar(Nothing) Then Return False

        xGrupoDespesaSecundaria.cdDespesa = Dados.FieldByName("cdDespesa").AsInteger

        ' Runs before any table row is deleted, using the code from Dados and the global exercise.
        Call subExcluirGastosPessoal(Dados.FieldByName("cdDespesa").AsInteger, glbExercicio, 0, 0)

        ' The group is identified only by cdDespesa, which is the only member set on
        ' xGrupoDespesaSecundaria above.
        If Not objDespesaEducacaoSRV.ExcluirGrupoDespesa(xGrupoDespesaSecundaria) Then Return False

        If Not ExcluiRelacionamentoSIOPS(Dados.FieldByName("cdDespesa").AsInteger) Then Return False

        ' Report rows are matched by cdReduzido equal to the expense code and by the listed idTipo
        ' values. The health table has no unit filter, while the education table below is also
        ' limited to the unit.
        If Not supExecutaSQL("DELETE FROM RelLRFGastosSaude WHERE cdReduzido = " & CStr(Dados.FieldByName("cdDespesa").AsInteger) &
                             " AND (idTipo = 2 Or idTipo = 9)", 0, glfDataBaseMovto) Then Return False

        If Not supExecutaSQL("DELETE FROM RelGastosEducacao WHERE cdReduzido = " & CStr(Dados.FieldByName("cdDespesa").AsInteger) &
                             " AND idTipo IN (2,8)" &
                             " AND cdUnidadeGestora = " & CStr(Dados.FieldByName("cdUnidadeGestora").AsInteger), 0, glfDataBaseMovto) Then Return False

        If Not supExecutaSQL("DELETE FROM SaldoDespesa WHERE cdUnidadeGestora = " & CStr(Dados.FieldByName("cdUnidadeGestora").AsInteger) &
                             " AND cdDespesa = " & CStr(Dados.FieldByName("cdDespesa").AsInteger), 0, glfDataBaseMovto) Then Return False

        If Not supExecutaSQL("DELETE FROM SaldoDespesa WHERE cdUnidadeGestora = " & CStr(Dados.FieldByName("cdUnidadeGestora").AsInteger) &
                             " AND cdDespesa = " & CStr(Dados.FieldByName("cdDespesa").AsInteger), 0, glfDataBaseMovto) Then Return False

        ' Removes balances of this expense's secondary expenses, which are found through
        ' DespesaSecundaria. This must run before the DespesaSecundaria delete below, because
        ' after that delete the EXISTS would match nothing and those balances would remain.
        If Not supExecutaSQL("DELETE FROM SaldoDespesa" &
                            " WHERE EXISTS (SELECT 1 FROM DESPESASECUNDARIA" &
                            "                Where DespesaSecundaria.cdDespesa = " & CStr(Dados.FieldByName("cdDespesa").AsInteger) &
                            "                  AND DespesaSecundaria.cdUnidadeGestora = " & CStr(Dados.FieldByName("cdUnidadeGestora").AsInteger) &
                            "                  AND DespesaSecundaria.cdDespesaSecundaria = SaldoDespesa.cdDespesa" &
                            "                  AND DESPESASECUNDARIA.cdUnidadeGestora = SALDODESPESA.cdUnidadeGestora)", 0, glfDataBaseMovto) Then Return False

        If Not supExecutaSQL("DELETE FROM DespesaSecundaria WHERE cdUnidadeGestora = " & CStr(Dados.FieldByName("cdUnidadeGestora").AsInteger) &
                             " AND cdDespesa = " & CStr(Dados.FieldByName("cdDespesa").AsInteger), 0, glfDataBaseMovto) Then Return False

        If Not supExecutaSQL("DELETE FROM DespesaOrigem WHERE cdDespesa = " & CStr(Dados.FieldByName("cdDespesa").AsInteger), 0, glfDataBaseMovto) Then Return False

        ' The main row goes last, so every earlier step can still identify dependents by this
        ' code.
        If Not supExecutaSQL("DELETE FROM Despesa WHERE cdUnidadeGestora = " & CStr(Dados.FieldByName("cdUnidadeGestora").AsInteger) &
                             " AND cdDespesa = " & CStr(Dados.FieldByName("cdDespesa").AsInteger), 0, glfDataBaseMovto) Then Return False

        funExcluiDespesa = True
    End Function

    ''' <summary>
    ''' If parExcluirRelacionamentoSIOPE is True, the SIOPE update's result becomes the return
    ''' value; otherwise a completed deletion returns True.
    ''' </summary>
    Public Function Exclui(ByRef parMensagemErro As String, parExcluirRelacionamentoSIOPE As Boolean) As Boolean
        Const C_MODULO = "Exclui"

        If Not funPodeExcluir(parMensagemErro) Then Return False
        If Not funExcluiDespesa() Then Return False
        If parExcluirRelacionamentoSIOPE Then
            ' Uses idNaturezaDespesa still held in Dados, which the deletion above does not
            ' change.
            Return funAtualizarExcluirRelacionamentoSIOPE(Dados.FieldByName("idNaturezaDespesa").AsInteger,
                                      CShort(Dados.FieldByName("cdUnidadeGestora").AsInteger))
        End If

        Exclui = True
    End Function

    ''' <summary>
    ''' Works out the natureza type from its occurrence at the latest date (funRetornaMaiorData
    ''' feeding funRetornaIdTipo) and passes it, with the "ativada" situation, to the private
    ''' four-argument overload.
    ''' </summary>
    Public Function funAtualizarExcluirRelacionamentoSIOPE(parIDNaturezaDespesa As Integer,
                                                           parCodigoUnidadeGestora As Short) As Boolean
        funAtualizarExcluirRelacionamentoSIOPE = False

        Dim objNaturezaDespOcor As New clsNaturezaDespOcor
        If Not funAtualizaRelacionamentoSIOPE(parIDNaturezaDespesa,
                                                  parCodigoUnidadeGestora,
                                                  enuSituacaoNaturezaDespesaReceita.enuSNDAtivada,
                                                  objNaturezaDespOcor.funRetornaIdTipo(parIDNaturezaDespesa,
                                                                                       objNaturezaDespOcor.funRetornaMaiorData(parIDNaturezaDespesa))
                                                 ) Then Exit Function

        funAtualizarExcluirRelacionamentoSIOPE = True
    End Function

    ''' <summary>
    ''' The query can only return 1, and only when some row of dataview_despesa_despesasecundaria in
    ''' the unit uses this natureza, so any non-zero value means "in use".
    ''' </summary>
    Public Function funExisteNaturezaDespesaVinculada(parIDNaturezaDespesa As Integer, parCodigoUnidadeGestora As Short) As Boolean
        funExisteNaturezaDespesaVinculada = supValorSQL(" SELECT TOP 1 1 as valor" &
                                                         " FROM dataview_despesa_despesasecundaria" &
                                                         " WHERE idnaturezadespesa = " & CStr(parIDNaturezaDespesa) &
                                                         "   AND cdUnidadeGestora = " & CStr(CInt(parCodigoUnidadeGestora)
                                                        ),
                                                        0, glbDatabaseMvtoODBC, "valor", 0) <> 0
    End Function

    ''' <summary>
    ''' Removes the natureza's SIOPE relationships only when no expense in the unit still uses it.
    ''' When one does, nothing is removed and the result is still True.
    ''' </summary>
    Private Function funAtualizaRelacionamentoSIOPE(parIDNaturezaDespesa As Integer, parCodigoUnidadeGestora As Short,
                                                    parSituacao As enuSituacaoNaturezaDespesaReceita,
                                                    parTipo As enuTipoNaturezaDespesa) As Boolean
        funAtualizaRelacionamentoSIOPE = False

        If Not funExisteNaturezaDespesaVinculada(parIDNaturezaDespesa, parCodigoUnidadeGestora) Then

            Dim objNaturezaDespOcor As New clsNaturezaDespOcor

            If Not objNaturezaDespOcor.funExcluiRelacionamentosSIOPE(parIDNaturezaDespesa,
                                                         parSituacao,
                                                         parTipo) Then Exit Function
        End If

        funAtualizaRelacionamentoSIOPE = True
    End Function

    ''' <summary>
    ''' parTiposVinculo is inserted verbatim inside IN (...), so it must be a comma-separated list
    ''' such as "1,3". The PPA tables are reached through the glbPrefixoPPA database name.
    ''' </summary>
    Public Function ObterDespesasPorTipoDeVinculoEducacao(parUnidadeGestora As Short, parTiposVinculo As String, parListaDespesas As SULibrary.JalbeniaInfra.IColecao) As Boolean
        Const C_MODULO = "ObterDespesasPorTipoDeVinculoEducacao"

        Dim xRs As VBLibrary.DAORecordset
        Dim xDespesa As clsDespesa
        Dim xSQL As String

        xSQL = "SELECT cdDespesa FROM DESPESA DESP  " &
               "INNER JOIN VINCULO_DESPESA VD          ON DESP.ID_VINCULO_DESPESA = VD.ID_VINCULO_DESPESA  " &
               "INNER JOIN " & glbPrefixoPPA & "_PPA..TIPO_ENSINO_SUBTIPO_VINCULO TS          ON TS.ID_TIPO_ENSINO_SUBTIPO = VD.ID_TIPO_ENSINO_SUBTIPO " &
               "INNER JOIN " & glbPrefixoPPA & "_PPA..SUBTIPO_VINCULO_DESPESA_EDUC S          ON S.ID_SUBTIPO_VINCULO_DESPESA_EDUCACAO = TS.ID_SUBTIPO_VINCULO_DESPESA_EDUCACAO       " &
               "WHERE S.ID_TIPO_VINCULO_DESPESA_EDUCACAO IN (" & parTiposVinculo & ")"

        ObterDespesasPorTipoDeVinculoEducacao = False

        ' A unit below 9998 adds a filter on DESP.cdUnidade, for example 12 gives "AND
        ' DESP.cdUnidade = 12". A value of 9998 or more leaves the query unfiltered across all
        ' units.
        If parUnidadeGestora < 9998 Then
            xSQL = xSQL & " AND DESP.cdUnidade = " & CStr(parUnidadeGestora)
        End If

        If Not supCreateRecordset(xSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.TipoDynaset, glbPlataforma, xRs) Then Exit Function

        While Not xRs.EOF
            ' Each row becomes a new clsDespesa with only cdDespesa set, and it is appended to the
            ' caller's collection, which is not cleared first.
            xDespesa = New clsDespesa

            xDespesa.cdDespesa = xRs!cdDespesa.Value
            parListaDespesas.Adiciona(xDespesa, Nothing)
            xRs.NextRecordset()
        End While

        ObterDespesasPorTipoDeVinculoEducacao = True
    End Function

    ''' <summary>
    ''' True when any secondary expense of parCdDespesa appears in grupo_despesa_secundaria. There
    ''' is no unit filter, and a failed query leaves the Boolean default False.
    ''' </summary>
    Public Function funExisteDespesaDesdobradaRelacionadaEducacao(parCdDespesa As Integer) As Boolean
        Dim xSQL As String
        Dim xRs As VBLibrary.DAORecordset

        xSQL = "SELECT TOP 1 1 AS existeDesdobradaRelacionada" &
               " FROM grupo_despesa_secundaria" &
               " WHERE CD_DESPESA_SECUNDARIA IN (SELECT cdDespesaSecundaria FROM " &
               "                                 despesaSecundaria " &
               "                                 WHERE cdDespesa = " & parCdDespesa & ")"

        If supConsultaSQL(xSQL, 0, glbDatabaseMvtoODBC, xRs) Then
            funExisteDespesaDesdobradaRelacionadaEducacao = Not xRs.EOF
        End If
    End Function

    ''' <summary>
    ''' Runs the shared DELETE for the given exercise on the movement connection, with no
    ''' restriction by expense.
    ''' </summary>
    Public Function funExcluirDespesaSinteticasRelacionadasSIOPS(parExercicio As Short) As String
        Const C_MODULO = "funExcluirDespesaSinteticasRelacionadasSIOPS"

        If supExecutaSQL(funSQLDespesaSinteticasRelacionadasSIOPS(parExercicio),
                         0, glbDatabaseMvtoODBC) Then Return True
    End Function

    ''' <summary>
    ''' Appends an AND condition to the statement built by funSQLDespesaSinteticasRelacionadasSIOPS,
    ''' so that builder must keep its WHERE clause at the end.
    ''' </summary>
    Public Function funExcluirDespesaSinteticasRelacionadasSIOPSPorDespesa(parCdDespesa As Integer, parExercicio As Short) As Boolean
        Const C_MODULO = "funExcluirDespesaSinteticasRelacionadasSIOPSPorDespesa"

        If supExecutaSQL(funSQLDespesaSinteticasRelacionadasSIOPS(parExercicio) &
                         "   AND cdDespesa = " & parCdDespesa,
                         0, glbDatabaseMvtoODBC) Then Return True
    End Function

    ''' <summary>
    ''' The correlated subquery returns 1 when the relationship's cdDespesa has at least one row in
    ''' despesasecundaria and NULL otherwise. "is not null" therefore limits the delete to expenses
    ''' that have secondary rows, within the given exercise year.
    ''' </summary>
    Private Function funSQLDespesaSinteticasRelacionadasSIOPS(parExercicio As String) As String
        Return "DELETE" &
               " FROM " & glbPrefixoPPA & "ppa.dbo.NaturezaDespesaRelacSIOPS " &
               " WHERE (SELECT top 1 1" &
               "        FROM despesasecundaria ds" &
               "        WHERE ds.cdDespesa = NaturezaDespesaRelacSIOPS.cdDespesa)  is not null" &
               "   AND year(dtVigencia) = " & parExercicio
    End Function

    ''' <summary>
    ''' parListaUG is inserted verbatim after IN, so it must include its parentheses, for example
    ''' "(1,2)". parDados is replaced with a new container whose fields come from the recordset
    ''' columns. Only a failed query returns False; a query that finds no row still returns True.
    ''' </summary>
    Public Function ObterDespesa(parListaUG As String, parCdDespesa As Integer, ByRef parDados As SULibrary.clsContainer) As Boolean
        Dim xRs As VBLibrary.DAORecordset

        If Not supConsultaSQL("SELECT cdUnidadeGestora, cdDespesa, cdFonteRecurso, cdAplicacao, idTipoDotacao, " &
                              "  cdDespesaPrincipal, cdOrgao, cdUnidade, cdDepartamento, cdProgramaTrabalho, " &
                              "  cdFuncao, cdPrograma, cdSubPrograma, cdDestino, " &
                              "  cdProjetoAtividade, cdSubProjetoSubAtividade," &
                              "  idNaturezaDespesa, cdNaturezaDespesa, dsNaturezaDespesa, TipoNatureza " &
                              "  ,CD_COMPLEMENTO " &
                              "  FROM DATAVIEW_DESPESA_DESPESASECUNDARIA Despesa" &
                              " WHERE Despesa.cdUnidadeGestora IN " & parListaUG &
                              "   AND Despesa.cdDespesa = " & parCdDespesa,
                               0, glbDatabaseMvtoODBC, xRs) Then Return False

        parDados = New SULibrary.clsContainer
        parDados.LoadFieldsFromRecordset(xRs)
        parDados.LoadFromRecordset(xRs, False)
        xRs.Close()
        Return True
    End Function

    ''' <summary>
    ''' Groups DATAVIEW_DESPESA by the full classification (structure, natureza, source, application
    ''' and complement). Groups with more than one row are joined back so every member is listed
    ''' with its summed vlOrcadoMenosEstorno, or 0 when it has no balance. The ordering places
    ''' members of the same group next to each other.
    ''' </summary>
    Public Function ObterDespesasDuplicadas() As VBLibrary.DAORecordset
        If Not supConsultaSQL(
          " SELECT DATAVIEW_DESPESA.cdUnidadeGestora, " &
          "        DATAVIEW_DESPESA.cdDespesa, " &
          "        DATAVIEW_DESPESA.cdNaturezaDespesa, " &
          "        DATAVIEW_DESPESA.dsNaturezaDespesa, " &
          "        COALESCE(SaldoDespesa.vlOrcadoMenosEstorno, 0) vlSaldoDespesa, " &
          "        DATAVIEW_DESPESA.cdOrgao, " &
          "        DATAVIEW_DESPESA.cdUnidade, " &
          "        DATAVIEW_DESPESA.cdDepartamento, " &
          "        DATAVIEW_DESPESA.cdFuncao, " &
          "        DATAVIEW_DESPESA.cdPrograma, " &
          "        DATAVIEW_DESPESA.cdSubprograma, " &
          "        DATAVIEW_DESPESA.cdDestino, " &
          "        DATAVIEW_DESPESA.cdProjetoAtividade, " &
          "        DATAVIEW_DESPESA.cdSubprojetoSubatividade, " &
          "        DATAVIEW_DESPESA.cdFonteRecurso, " &
          "        DATAVIEW_DESPESA.cdAplicacao " &
          " FROM " &
          "   (SELECT cdOrgao, " &
          "           cdUnidade, " &
          "           cdDepartamento, " &
          "           cdFuncao, " &
          "           cdPrograma, " &
          "           cdSubprograma, " &
          "           cdDestino, " &
          "           cdProjetoAtividade, " &
          "           cdSubprojetoSubatividade, " &
          "           idNaturezaDespesa, " &
          "           cdFonteRecurso, " &
          "           cdAplicacao, CD_COMPLEMENTO " &
          "    FROM DATAVIEW_DESPESA " &
          "    GROUP BY cdOrgao, " &
          "             cdUnidade, " &
          "             cdDepartamento, " &
          "             cdFuncao, " &
          "             cdPrograma, " &
          "             cdSubprograma, " &
          "             cdDestino, " &
          "             cdProjetoAtividade, " &
          "             cdSubprojetoSubatividade, " &
          "             idNaturezaDespesa, " &
          "             cdFonteRecurso, " &
          "             cdAplicacao, CD_COMPLEMENTO " &
          "    HAVING COUNT(*)>1) DESPESA_DUPLICADA " &
          " INNER JOIN DATAVIEW_DESPESA ON DATAVIEW_DESPESA.cdOrgao = DESPESA_DUPLICADA.cdOrgao " &
          " 	AND DATAVIEW_DESPESA.cdUnidade = DESPESA_DUPLICADA.cdUnidade " &
          " 	AND DATAVIEW_DESPESA.cdDepartamento = DESPESA_DUPLICADA.cdDepartamento " &
          " 	AND DATAVIEW_DESPESA.cdFuncao = DESPESA_DUPLICADA.cdFuncao " &
          " 	AND DATAVIEW_DESPESA.cdPrograma = DESPESA_DUPLICADA.cdPrograma " &
          " 	AND DATAVIEW_DESPESA.cdSubprograma = DESPESA_DUPLICADA.cdSubprograma " &
          " 	AND DATAVIEW_DESPESA.cdDestino = DESPESA_DUPLICADA.cdDestino " &
          " 	AND DATAVIEW_DESPESA.cdProjetoAtividade = DESPESA_DUPLICADA.cdProjetoAtividade " &
          " 	AND DATAVIEW_DESPESA.cdSubprojetoSubatividade = DESPESA_DUPLICADA.cdSubprojetoSubatividade " &
          " 	AND DATAVIEW_DESPESA.idNaturezaDespesa = DESPESA_DUPLICADA.idNaturezaDespesa " &
          " 	AND DATAVIEW_DESPESA.cdFonteRecurso = DESPESA_DUPLICADA.cdFonteRecurso " &
          " 	AND DATAVIEW_DESPESA.cdAplicacao = DESPESA_DUPLICADA.cdAplicacao " &
          " 	AND DATAVIEW_DESPESA.CD_COMPLEMENTO = DESPESA_DUPLICADA.CD_COMPLEMENTO " &
          " LEFT JOIN ( " &
          " 	SELECT SUM(vlOrcadoMenosEstorno) vlOrcadoMenosEstorno, cdUnidadeGestora,cdDespesa " &
          " 	FROM QUERYSALDODESPESA GROUP BY cdUnidadeGestora,cdDespesa " &
          " ) SaldoDespesa ON SaldoDespesa.cdDespesa = DATAVIEW_DESPESA.cdDespesa " &
          " 	AND SaldoDespesa.cdUnidadeGestora = DATAVIEW_DESPESA.cdUnidadeGestora " &
          " ORDER BY DATAVIEW_DESPESA.cdOrgao, " &
          "          DATAVIEW_DESPESA.cdUnidade, " &
          "          DATAVIEW_DESPESA.cdDepartamento, " &
          "          DATAVIEW_DESPESA.cdFuncao, " &
          "          DATAVIEW_DESPESA.cdPrograma, " &
          "          DATAVIEW_DESPESA.cdSubprograma, " &
          "          DATAVIEW_DESPESA.cdDestino, " &
          "          DATAVIEW_DESPESA.cdProjetoAtividade, " &
          "          DATAVIEW_DESPESA.cdSubprojetoSubatividade, " &
          "          DATAVIEW_DESPESA.idNaturezaDespesa, " &
          "          DATAVIEW_DESPESA.cdFonteRecurso, " &
          "          DATAVIEW_DESPESA.cdAplicacao ", 512, glbDatabaseMvtoODBC, ObterDespesasDuplicadas) Then _
            GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível consultar as informações da despesa.")
    End Function

    ''' <summary>
    ''' Returns 0 when the query fails or finds nothing. The query has no unit filter, so when the
    ''' code exists in several units the first row read decides the result.
    ''' </summary>
    Public Function ObterTipoDotacaoTCEDespesa(parCdDespesa As Integer) As Integer
        Dim xRs As VBLibrary.DAORecordset

        If Not supConsultaSQL("SELECT idTipoDotacaoTCE FROM DATAVIEW_DESPESA_DESPESASECUNDARIA" &
                              " WHERE cdDespesa = " & CStr(parCdDespesa),
                               0, glbDatabaseMvtoODBC, xRs) Then Return 0

        If Not xRs.EOF Then
            ObterTipoDotacaoTCEDespesa = CInt(xRs!idTipoDotacaoTCE.Value)
        End If
    End Function

End Class
