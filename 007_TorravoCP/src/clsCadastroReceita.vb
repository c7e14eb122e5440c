' Holds one revenue record ("Receita") in an in-memory container of typed fields that callers fill
' through Dados before calling Grava or Exclui. Grava copies the container into a database
' container set to update-or-insert on cdUnidadeGestora and cdReceita, adds eight category levels
' derived from the nature-of-revenue code, executes it and then builds a backup structure through
' CriptoGlobal. Exclui deletes dependent rows and then the Receita row. Both finish with SIOPE
' cleanup: when no revenue of the unit is still linked to the affected nature, that nature's SIOPE
' relationship is removed.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports VBLibrary
Imports SULibrary
Imports SUControls

''' <summary>
''' Writes and deletes go to glfDataBaseMovto, which takes the global movement database when the
''' object is created unless DataBaseMvto replaces it first.
''' </summary>
Public Class clsCadastroReceita

    '=====================================================
    '   PROPRIEDADES 
    '=====================================================

    'Declaração do objeto Container
    Private glfDados As New clsContainer
    'Variavel com o nome da base para manutencao no modulo de movimento

    Private glfDataBaseMovto As DAODatabase = glbDatabaseMvtoODBC

    '=====================================================
    '   METODOS E FUNÇÕES PRIVADOS 
    '=====================================================
    Private Sub Class_Initialize_VB6()
        'Inclui as colunas do container
        subInicializaContainer()
    End Sub
    ''' <summary>
    ''' Fields must be declared before subInicializaValores inserts the working row.
    ''' funInsereReceita loads the database record from this container, so these names are the ones
    ''' that reach it.
    ''' </summary>
    Private Sub subInicializaContainer()
        With glfDados
            .AddField("cdUnidadeGestora", enuContainerDataType.CONTAINER_INTEGER)
            .AddField("cdReceita", enuContainerDataType.CONTAINER_INTEGER)
            .AddField("idDividaAtiva", enuContainerDataType.CONTAINER_STRING)
            '--usados para o calculo de prescrição
            .AddField("pcSegExercicio", enuContainerDataType.CONTAINER_CURRENCY)
            .AddField("pcTerExercicio", enuContainerDataType.CONTAINER_CURRENCY)
            .AddField("pcQuaExercicio", enuContainerDataType.CONTAINER_CURRENCY)
            .AddField("pcQuiExercicio", enuContainerDataType.CONTAINER_CURRENCY)

            .AddField("idRendaLocal", enuContainerDataType.CONTAINER_STRING)
            .AddField("idOrigemTributaria", enuContainerDataType.CONTAINER_STRING)
            .AddField("cdElencoPadraoTC", enuContainerDataType.CONTAINER_INTEGER)

            .AddField("idContaRedutora", enuContainerDataType.CONTAINER_INTEGER)
            .AddField("cdFonteRecurso", enuContainerDataType.CONTAINER_INTEGER)
            .AddField("cdAplicacao", enuContainerDataType.CONTAINER_INTEGER)


            .AddField("idVinculoContrato", enuContainerDataType.CONTAINER_STRING)
            .AddField("idNaturezaReceita", enuContainerDataType.CONTAINER_INTEGER)
            ' Grava compares this with idNaturezaReceita to detect a change of nature; zero means
            ' there was no previous nature and skips the cleanup.
            .AddField("idNaturezaReceitaAnterior", enuContainerDataType.CONTAINER_INTEGER)
            .AddField("cdNaturezaReceita", enuContainerDataType.CONTAINER_STRING)
        End With

        'Inicializa valores
        Call subInicializaValores()

    End Sub
    ''' <summary>
    ''' Insert creates the single current row that every FieldByName call reads and writes. A
    ''' cdReceita of zero counts as "not informed" and makes funPodeExcluir refuse the deletion.
    ''' </summary>
    Private Sub subInicializaValores()
        'introduz valores inicais ao container
        glfDados.Insert()

        glfDados.FieldByName("cdUnidadeGestora").AsInteger = 0
        glfDados.FieldByName("cdReceita").AsInteger = 0

        ' Flag fields take one-character "N" strings by default.
        glfDados.FieldByName("idDividaAtiva").AsString = "N"
        glfDados.FieldByName("pcSegExercicio").AsCurrency = 0
        glfDados.FieldByName("pcTerExercicio").AsCurrency = 0
        glfDados.FieldByName("pcQuaExercicio").AsCurrency = 0
        glfDados.FieldByName("pcQuiExercicio").AsCurrency = 0
        glfDados.FieldByName("idRendaLocal").AsString = "N"
        glfDados.FieldByName("idOrigemTributaria").AsString = "N"
        glfDados.FieldByName("cdElencoPadraoTC").AsInteger = 0

        glfDados.FieldByName("idContaRedutora").AsInteger = 0
        glfDados.FieldByName("cdFonteRecurso").AsInteger = 0
        glfDados.FieldByName("cdAplicacao").AsInteger = 0

        glfDados.FieldByName("idVinculoContrato").AsString = "N"
        glfDados.FieldByName("idNaturezaReceita").AsInteger = 0
        glfDados.FieldByName("idNaturezaReceitaAnterior").AsInteger = 0

        glfDados.FieldByName("cdNaturezaReceita").AsString = String.Empty
    End Sub

    '=====================================================
    '   PROPRIEDADES PÚBLICAS 
    '=====================================================

    Public ReadOnly Property Dados() As clsContainer
        Get
            Return glfDados
        End Get
    End Property
    ''' <summary>
    ''' Assign this before Grava or Exclui to direct every write and delete to another database.
    ''' </summary>
    Public WriteOnly Property DataBaseMvto() As DAODatabase
        Set(ByVal Value As DAODatabase)
            glfDataBaseMovto = Value
        End Set
    End Property

    '=====================================================
    '   METODOS E FUNÇÕES PÚBLICOS 
    '=====================================================
    Private Function funPodeGravar(parMensagemErro As String) As Boolean

        Return True
    End Function

    Private Function funInsereReceita() As Boolean
        Dim ocdsNaturezaOriginal As DAORecordset
        Dim contDBReceita = New clsContainerDB()
        Dim cripto As New CriptoGlobal()

        cripto.Inicializar(enuCriptoTabela.Receita)
        ' The record targets the Receita table of the movement database; the key fields identify
        ' which row is updated, or whether a new one is inserted.
        contDBReceita.InicializarDB("Receita", Nothing, glfDataBaseMovto, glbPlataforma, TipoParametro.enuContainerDB, enuBancoFinanceira.enuReceita)
        contDBReceita.CamposChave = "cdUnidadeGestora,cdReceita"
        contDBReceita.CampoID = "ID"
        ' The container database generates the value of the ID column itself instead of taking it
        ' from the container.
        contDBReceita.GeraId = True
        ' The exercise is read from the connection string of the same database that receives the
        ' record.
        contDBReceita.ExercicioID = Global.Torravo.CP.fugObterExercicioStringConexao(glfDataBaseMovto.Connect)
        contDBReceita.Servico = enumContainerDBServico.enuUpdateInsert
        contDBReceita.Data.LoadRecordFromContainer(glfDados)

        ' The nature code is looked up in the PA database, not the movement database. If the query
        ' fails or finds no row, the function reaches its end without an explicit Return and
        ' yields False, so nothing is written.
        If supConsultaSQL("SELECT cdNaturezaReceita FROM PPANaturezaReceita WHERE idNaturezaReceita = " & glfDados.FieldByName("idNaturezaReceita").AsInteger, 0, glbDataBasePAODBC, ocdsNaturezaOriginal) = True Then

            If ocdsNaturezaOriginal.EOF = False Then
                ' The same nature code string is passed to funRetornaNivel with levels 1 to 8, and
                ' each result fills one cdCategoriaNivel column before execution.
                contDBReceita.Data.FieldByName("cdCategoriaNivel1").AsInteger = funRetornaNivel(ocdsNaturezaOriginal("cdNaturezaReceita").Value, 1)
                contDBReceita.Data.FieldByName("cdCategoriaNivel2").AsInteger = funRetornaNivel(ocdsNaturezaOriginal("cdNaturezaReceita").Value, 2)
                contDBReceita.Data.FieldByName("cdCategoriaNivel3").AsInteger = funRetornaNivel(ocdsNaturezaOriginal("cdNaturezaReceita").Value, 3)
                contDBReceita.Data.FieldByName("cdCategoriaNivel4").AsInteger = funRetornaNivel(ocdsNaturezaOriginal("cdNaturezaReceita").Value, 4)
                contDBReceita.Data.FieldByName("cdCategoriaNivel5").AsInteger = funRetornaNivel(ocdsNaturezaOriginal("cdNaturezaReceita").Value, 5)
                contDBReceita.Data.FieldByName("cdCategoriaNivel6").AsInteger = funRetornaNivel(ocdsNaturezaOriginal("cdNaturezaReceita").Value, 6)
                contDBReceita.Data.FieldByName("cdCategoriaNivel7").AsInteger = funRetornaNivel(ocdsNaturezaOriginal("cdNaturezaReceita").Value, 7)
                contDBReceita.Data.FieldByName("cdCategoriaNivel8").AsInteger = funRetornaNivel(ocdsNaturezaOriginal("cdNaturezaReceita").Value, 8)


                If (contDBReceita.Executar) Then
                    ' The backup is only built from a record that Executar saved. A failure in
                    ' either step returns False.
                    If cripto.GeraEstruturaBackupPeloContainerDBOriginalGravado(contDBReceita) Then
                        contDBReceita = Nothing

                        Return True

                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            End If
        End If
    End Function

    Public Function Grava(parMensagemErro As String) As Boolean

        ' Order matters: the record is saved before the SIOPE check, so the check sees the new
        ' nature already linked to this revenue.
        If (funPodeGravar(parMensagemErro) = False) Then
            Grava = False
            Exit Function
        End If

        If (funInsereReceita() = False) Then
            Grava = False
            Exit Function
        End If

        ' The unit, the current nature and the previous nature all come from the container, so the
        ' caller must have set idNaturezaReceitaAnterior for a change of nature to be detected.
        If Not funAtualizarRelacionamentoSIOPE(glfDados.FieldByName("cdUnidadeGestora").AsInteger, glfDados.FieldByName("idNaturezaReceita").AsInteger, glfDados.FieldByName("idNaturezaReceitaAnterior").AsInteger) Then
            Return False
        End If

        Grava = True

    End Function

    ''' <summary>
    ''' Example: with previous 0, nothing happens and the result is True. With previous 12 and
    ''' current 12, the result is also True. With previous 12 and current 15, and ReceitaSRV finding
    ''' no revenue of the unit still linked to 12, the SIOPE relationship of 12 is removed.
    ''' </summary>
    Private Function funAtualizarRelacionamentoSIOPE(parCodigoUnidadeGestora As Int16, parIDNaturezaReceita As Integer, parIDNaturezaReceitaAnterior As Integer) As Boolean
        Dim OrigemServico As New Global.Torravo.CP.ReceitaSRV()

        If parIDNaturezaReceitaAnterior <> 0 Then

            If parIDNaturezaReceita <> parIDNaturezaReceitaAnterior Then

                If Not OrigemServico.funExisteNaturezaReceitaVinculada(parIDNaturezaReceitaAnterior, parCodigoUnidadeGestora) Then
                    If Not funAtualizarExcluirRelacionamentoSIOPE(parIDNaturezaReceitaAnterior) Then
                        Return False
                    End If

                End If

            End If

        End If

        Return True

    End Function
    ''' <summary>
    ''' Calls clsNaturezaRecOcor.funExcluiRelacionamentoSIOPE with the fixed arguments False and the
    ''' Ativada situation, and returns its result unchanged.
    ''' </summary>
    Private Function funAtualizarExcluirRelacionamentoSIOPE(parIDNaturezaReceita As Integer) As Boolean
        Dim oObjetoDominio As New Global.Torravo.CP.clsNaturezaRecOcor

        If Not oObjetoDominio.funExcluiRelacionamentoSIOPE(False, enuSituacaoNaturezaDespesaReceita.enuSNDAtivada, parIDNaturezaReceita) Then
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Deletion counterpart of funAtualizarRelacionamentoSIOPE, without the change check. It
    ''' removes the relationship only when no revenue of the unit remains linked to the nature.
    ''' </summary>
    Private Function funExcluirRelacionamentoSIOPE(parCodigoUnidadeGestora As Int16, parIDNaturezaReceita As Integer) As Boolean
        Dim OrigemServico As New Global.Torravo.CP.ReceitaSRV()

        If Not OrigemServico.funExisteNaturezaReceitaVinculada(parIDNaturezaReceita, parCodigoUnidadeGestora) Then
            If Not funAtualizarExcluirRelacionamentoSIOPE(parIDNaturezaReceita) Then
                Return False
            End If
        End If

        Return True
    End Function


    '=====================================================
    '   EXCLUSÃO
    '=====================================================
    Private Function funPodeExcluir(ByRef parMensagemErro As String) As Boolean

        'Verifica se foi informado o código para exclusão
        If (glfDados.FieldByName("cdReceita").AsInteger = 0) Then
            ' parMensagemErro is ByRef here and in Exclui, so this text reaches the caller of
            ' Exclui.
            parMensagemErro = "Não foi informado o código da receita para exclusão."
            Return False
        End If

        Return True

    End Function

    Private Function funExcluiReceita() As Boolean

        ' Unlike the deletes that follow, this one filters on cdReceita alone, so it removes
        ' origin rows with that code in every unit.
        If (supExecutaSQL("DELETE FROM ReceitaOrigem WHERE cdReceita = " & Dados.FieldByName("cdReceita").AsInteger, 0, glfDataBaseMovto) = False) Then

            'Retorna falso para refazer transação
            Return False
        End If

        ' Dependent tables are cleared one at a time, and the chain stops at the first failure.
        ' Nothing here undoes the deletes that already succeeded.
        If (supExecutaSQL("DELETE FROM SaldoReceita WHERE cdReceita = " & Dados.FieldByName("cdReceita").AsInteger & " AND cdUnidadeGestora = " & Dados.FieldByName("cdUnidadeGestora").AsInteger, 0, glfDataBaseMovto) = False) Then

            'Retorna falso para refazer transação
            Return False

        End If

        If (supExecutaSQL("DELETE FROM MemoriasCalculo WHERE cdReceita = " & Dados.FieldByName("cdReceita").AsInteger & " AND cdUnidadeGestora = " & Dados.FieldByName("cdUnidadeGestora").AsInteger, 0, glfDataBaseMovto) = False) Then

            'Retorna falso para refazer transação
            Return False

        End If

        If (supExecutaSQL("DELETE FROM CadastroRateioReceita WHERE cdReceita = " & Dados.FieldByName("cdReceita").AsInteger & " AND cdUnidadeGestora = " & Dados.FieldByName("cdUnidadeGestora").AsInteger, 0, glfDataBaseMovto) = False) Then

            'Retorna falso para refazer transação
            Return False

        End If

        ' Receita is deleted last, after every table that references its code.
        If (supExecutaSQL("DELETE FROM Receita WHERE cdReceita = " & Dados.FieldByName("cdReceita").AsInteger & " AND cdUnidadeGestora = " & Dados.FieldByName("cdUnidadeGestora").AsInteger, 0, glfDataBaseMovto) = False) Then

            'Retorna falso para refazer transação
            Return False

        End If

        Return True

    End Function
    ''' <summary>
    ''' Validation comes first, then the row deletes, then the SIOPE cleanup. A failure at any step
    ''' returns False without running the later steps.
    ''' </summary>
    Public Function Exclui(ByRef parMensagemErro As String) As Boolean

        If (funPodeExcluir(parMensagemErro) = False) Then
            Exclui = False
            Exit Function
        End If

        If (funExcluiReceita() = False) Then
            Exclui = False
            Exit Function
        End If

        ' Reads idNaturezaReceita from the container, so the caller must load it before Exclui. If
        ' it is left at zero, zero is the nature passed to the check.
        If Not funExcluirRelacionamentoSIOPE(glfDados.FieldByName("cdUnidadeGestora").AsInteger, glfDados.FieldByName("idNaturezaReceita").AsInteger) Then
            Return False
        End If

        Exclui = True

    End Function

    ''' <summary>
    ''' Declares and initializes the container fields when the object is built, so Dados is ready to
    ''' use immediately.
    ''' </summary>
    Public Sub New()
        Call Class_Initialize_VB6()
    End Sub
End Class
