' Stores and reads the yearly health restos-a-pagar records for the application layer, keyed by
' reference year and year. Grava rounds six monetary fields, maps the view model to the domain
' type and validates it. It then updates or inserts through the DAO, depending on whether the key
' already exists. Reads map the other way with AutoMapper. The two lookup methods open a selection
' screen on caller-supplied SQL and return the chosen year through a ByRef argument. The DAO field
' is shared by all instances and reassigned on every construction.
Imports FluentValidation.Results
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dados
Imports System.Configuration
Imports GARMETIX.Financeira.Utils
Imports AutoMapper
Imports VBLibrary

Public Class RFRestosAPagarSaudeServico
    Implements IRFRestosAPagarSaudeServico
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    ''' <summary>
    ''' Starts out from the factory, but every constructor call replaces it. With the mock flag it
    ''' comes from the DataProviderMock provider; without it, it is a directly created
    ''' RFRestosAPagarSaudeDAO.
    ''' </summary>
    Private Shared RFRestosAPagarSaudeDAO As IRFRestosAPagarSaudeDAO = factory.RFRestosAPagarSaudeDAO

#Region "Destrutores"
    Public Sub Dispose() Implements IDisposable.Dispose
        RFRestosAPagarSaudeDAO.Dispose()
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#Region "Construtores"
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings("DataProviderMock").Value()
            factory = DaoFactories.GetFactory(provider)
            RFRestosAPagarSaudeDAO = factory.RFRestosAPagarSaudeDAO
        Else
            ' Without the mock flag the factory is bypassed and a new DAO is created, so the
            ' shared field is overwritten each time an instance is built.
            RFRestosAPagarSaudeDAO = New RFRestosAPagarSaudeDAO
        End If
        AutoMapperConfig.InicializarAutoMapperRFRestosAPagarSaude()
    End Sub
#End Region 'Construtores
#Region "Grava"
    ''' <summary>
    ''' Adiciona/Atualiza um registro na tabela de RFRestosAPagarSaude
    ''' </summary>
    ''' <param name="parRFRestosAPagarSaude"></param>
    ''' <param name="parDataBasePPA"></param>
    Public Function Grava(ByVal parRFRestosAPagarSaude As RFRestosAPagarSaudeViewModel, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IRFRestosAPagarSaudeServico.Grava
        ' Rounding runs before mapping and validation, so both the validated domain object and the
        ' stored row carry the two-decimal values.
        parRFRestosAPagarSaude = funArredondaValores(parRFRestosAPagarSaude)

        Dim rfRestosAPagarSaude As RFRestosAPagarSaude = Mapper.Map(Of RFRestosAPagarSaudeViewModel, RFRestosAPagarSaude)(parRFRestosAPagarSaude)

        Dim mensagens As String = ""
        ' On a validation failure the error messages are joined with a blank line between them.
        ' For example, errors "A" and "B" give "A" & vbCrLf & vbCrLf & "B". The text goes to
        ' sugRepassaMensagemExcecao and nothing is written to the database.
        If Not rfRestosAPagarSaude.EhValido() Then
            For Each erro As ValidationFailure In rfRestosAPagarSaude.ValidationResult.Errors
                If mensagens.Length > 0 Then
                    mensagens += vbCrLf & vbCrLf
                End If
                mensagens += erro.ErrorMessage
            Next
            TratamentoExcecoes.sugRepassaMensagemExcecao(mensagens)
            Return False
        End If

        ' Upsert on the composite key EXERCICIO_REFERENCIA plus EXERCICIO: an existing row is
        ' updated, otherwise a new one is added. A False from either DAO call is returned at once.
        If RFRestosAPagarSaudeDAO.Existe(rfRestosAPagarSaude.EXERCICIO_REFERENCIA, rfRestosAPagarSaude.EXERCICIO, parDataBasePPA) Then
            If Not RFRestosAPagarSaudeDAO.Atualizar(rfRestosAPagarSaude, parDataBasePPA) Then
                Return False
            End If
        Else
            If Not RFRestosAPagarSaudeDAO.Adicionar(rfRestosAPagarSaude, parDataBasePPA) Then
                Return False
            End If
        End If
        Return True
    End Function

#End Region 'Grava
#Region "Exclui"
    ''' <summary>
    ''' Exclui um registro da tabela RFRestosAPagarSaude 
    ''' </summary>
    ''' <param name="parDtExercicioRef"></param>
    ''' <param name="parDtExercicio"></param>
    ''' <param name="parDataBasePPA"></param>
    Public Function Exclui(ByVal parDtExercicioRef As Short, ByVal parDtExercicio As Short, ByVal parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IRFRestosAPagarSaudeServico.Exclui
        Return RFRestosAPagarSaudeDAO.Exclui(parDtExercicioRef, parDtExercicio, parDataBasePPA)
    End Function
#End Region 'Exclui
#Region "Obter"
    ''' <summary>
    ''' Obtém um registro da tabela  RFRestosAPagarSaude
    ''' </summary>
    ''' <param name="parDtExercicioRef"></param>
    ''' <param name="parDtExercicio"></param>
    ''' <param name="parDataBasePPA"></param>
    Public Function Obter(ByVal parDtExercicioRef As Short, ByVal parDtExercicio As Short, ByVal parDataBasePPA As VBLibrary.DAODatabase) As RFRestosAPagarSaudeViewModel Implements IRFRestosAPagarSaudeServico.Obter
        ' Maps whatever the DAO returns for the key straight into the view model.
        Return Mapper.Map(Of RFRestosAPagarSaude, RFRestosAPagarSaudeViewModel)(RFRestosAPagarSaudeDAO.Obter(parDtExercicioRef, parDtExercicio, parDataBasePPA))
    End Function

#End Region 'Obter
#Region "ObterExercicioReferenciaRFRestosAPagarSaude - Pesquisa na tabela RFRestosAPagarSaude o exercício"
    ''' <summary>
    ''' Runs the selection screen on the SQL the caller supplies. On a selection, the chosen
    ''' EXERCICIO_REFERENCIA is written to parRetorno and True is returned. Otherwise parRetorno is
    ''' left as it was and False is returned.
    ''' </summary>
    Public Function ObterExercicioReferenciaRFRestosAPagarSaude(ByRef parRetorno As Short, parSql As String, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IRFRestosAPagarSaudeServico.ObterExercicioReferenciaRFRestosAPagarSaude
        Dim rfRestosAPagarSaude As New RFRestosAPagarSaudeViewModel
        If PesquisaTabela.fugExecutaTelaConsulta(Of RFRestosAPagarSaudeViewModel)(New ParametroPesquisaTabela(parDataBasePPA.Connect, parSql, "Exercício", "RF_RESTOS_APAGAR_SAUDE", "@EXERCICIO_REFERENCIA",
                                                                   "EXERCICIO_REFERENCIA", "[Exercício Referéncia]", "10 ", 7000), rfRestosAPagarSaude) Then
            parRetorno = rfRestosAPagarSaude.EXERCICIO_REFERENCIA
            Return True
        End If
        Return False
    End Function

#End Region

#Region "ObterRFRestosAPagarSaude - Pesquisa na tabela RFRestosAPagarSaude o EXERCICIO"
    Public Function ObterRFRestosAPagarSaude(ByRef parRetorno As Short, parSql As String, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IRFRestosAPagarSaudeServico.ObterRFRestosAPagarSaude
        Dim rfRestosAPagarSaude As New RFRestosAPagarSaudeViewModel
        ' Same pattern as ObterExercicioReferenciaRFRestosAPagarSaude, but the grid shows the year
        ' and the six monetary columns, and parRetorno receives EXERCICIO.
        If PesquisaTabela.fugExecutaTelaConsulta(Of RFRestosAPagarSaudeViewModel)(New ParametroPesquisaTabela(parDataBasePPA.Connect, parSql, "Exercício", "RF_RESTOS_APAGAR_SAUDE", "@EXERCICIO VALOR_MINIMO_APL_ASPS VALOR_APLICADO_ASPS TOTAL_INSCRITO_RP TOTAL_RPNP_INSCRITO_INDEVIDAMENTE TOTAL_RP_PAGO TOTAL_RP_CANCELADO",
                                                                                                                  "EXERCICIO", "[Exercício] [Mínimo Aplicado] [Aplicado] [Inscrito] [Inscrito Indevidamente] [Pago] [Cancelado]", "10 20 20 20 20 20 20", 12500), rfRestosAPagarSaude) Then
            parRetorno = rfRestosAPagarSaude.EXERCICIO
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Math.Round to two decimals uses round-half-to-even, so 10.125 becomes 10.12 while 10.375
    ''' becomes 10.38.
    ''' </summary>
    Private Function funArredondaValores(ByVal parRFRestosAPagarSaudeViewModel As RFRestosAPagarSaudeViewModel) As RFRestosAPagarSaudeViewModel
        parRFRestosAPagarSaudeViewModel.VALOR_MINIMO_APL_ASPS = Math.Round(parRFRestosAPagarSaudeViewModel.VALOR_MINIMO_APL_ASPS, 2)
        parRFRestosAPagarSaudeViewModel.VALOR_APLICADO_ASPS = Math.Round(parRFRestosAPagarSaudeViewModel.VALOR_APLICADO_ASPS, 2)
        parRFRestosAPagarSaudeViewModel.TOTAL_INSCRITO_RP = Math.Round(parRFRestosAPagarSaudeViewModel.TOTAL_INSCRITO_RP, 2)
        parRFRestosAPagarSaudeViewModel.TOTAL_RPNP_INSCRITO_INDEVIDAMENTE = Math.Round(parRFRestosAPagarSaudeViewModel.TOTAL_RPNP_INSCRITO_INDEVIDAMENTE, 2)
        parRFRestosAPagarSaudeViewModel.TOTAL_RP_PAGO = Math.Round(parRFRestosAPagarSaudeViewModel.TOTAL_RP_PAGO, 2)
        parRFRestosAPagarSaudeViewModel.TOTAL_RP_CANCELADO = Math.Round(parRFRestosAPagarSaudeViewModel.TOTAL_RP_CANCELADO, 2)
        Return parRFRestosAPagarSaudeViewModel
    End Function

#Region "ExisteExercicioReferencia"
    ''' <summary>
    ''' UC0315 Verificar Exercício de Referência
    ''' Verifica se existe no Banco de Dados um registro do Exercício de Referência informado
    ''' </summary>
    ''' <param name="parDtExercicioRef"></param>
    ''' <param name="parDataBasePPA"></param>
    Public Function ExisteExercicioReferencia(parDtExercicioRef As Short, parDataBasePPA As DAODatabase) As Boolean Implements IRFRestosAPagarSaudeServico.ExisteExercicioReferencia
        ' Checks the reference year alone, without EXERCICIO, unlike the Existe call inside Grava.
        Return RFRestosAPagarSaudeDAO.ExisteExercicioReferencia(parDtExercicioRef, parDataBasePPA)
    End Function

#End Region 'ExisteExercicioReferencia
#End Region

End Class
