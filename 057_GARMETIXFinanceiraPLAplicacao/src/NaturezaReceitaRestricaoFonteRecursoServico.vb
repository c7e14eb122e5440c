' Manages the CodigoFonteRecurso values recorded as restrictions for a NaturezaReceita id and
' exercise year, and uses them to check a chosen source or to build an SQL filter. Records come
' from a Shared DAO and are mapped to view models with AutoMapper. ValidarFonteRecurso and
' ObterSqlComRestricoes first resolve the id through NaturezaReceitaServico.ObterNaturezaTCE and
' then call Obter with the resulting id. An empty restriction list means any source is accepted
' and no filter is added.
Imports VBLibrary
Imports GARMETIX.Financeira.PL.Dados
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.PL.Dominio
Imports System.Configuration

Public Class NaturezaReceitaRestricaoFonteRecursoServico
    Implements INaturezaReceitaRestricaoFonteRecursoServico

    ''' <summary>
    ''' This field is Shared and is overwritten with a new NaturezaReceitaServico on every
    ''' constructor call, so Dispose disposes whichever instance was assigned last.
    ''' </summary>
    Private Shared naturezaReceitaServico As INaturezaReceitaServico

    ''' <summary>
    ''' Shared fields initialise in textual order, so provider must come before factory and factory
    ''' before the DAO.
    ''' </summary>
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared naturezaReceitaRestricaoFRDAO As INaturezaReceitaRestricaoFonteRecursoDao = factory.NaturezaReceitaRestricaoFonteRecursoDao

#Region "Disposable Support"

    ''' <summary>
    ''' Disposes both the Shared restriction DAO and the Shared NaturezaReceitaServico; the
    ''' disposing flag is not consulted.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        naturezaReceitaRestricaoFRDAO.Dispose()
        naturezaReceitaServico.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    ''' <summary>
    ''' The mock switch replaces the Shared factory and DAO for all instances. It is also passed to
    ''' the NaturezaReceitaServico created here, so that service reads the same DataProviderMock
    ''' setting.
    ''' </summary>
    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings.Item("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            naturezaReceitaRestricaoFRDAO = factory.NaturezaReceitaRestricaoFonteRecursoDao
        End If

        naturezaReceitaServico = New NaturezaReceitaServico(dataProviderMock)
        AutoMapperConfig.InicializarAutoMapperNaturezaReceitaRestricaoFonteRecurso()
    End Sub

#Region "Banco PPA"

    ''' <summary>
    ''' Invalid input is reported by copying ValidationResult back onto the caller's view model and
    ''' returning False, with no call to sugRepassaMensagemExcecao. A DAO failure instead goes
    ''' through sugRepassaMensagemExcecao with a fixed message.
    ''' </summary>
    Public Function Adicionar(ByVal parNaturezaReceitaRestricaoFonteRecursoVW As NaturezaReceitaRestricaoFonteRecursoViewModel, ByVal parDatabasePPA As DAODatabase) As Boolean Implements INaturezaReceitaRestricaoFonteRecursoServico.Adicionar
        Dim objNaturezaReceitaRestricaoFonteRecurso As NaturezaReceitaRestricaoFonteRecurso = AutoMapper.Mapper.Map(Of NaturezaReceitaRestricaoFonteRecursoViewModel, NaturezaReceitaRestricaoFonteRecurso)(parNaturezaReceitaRestricaoFonteRecursoVW)

        If Not (objNaturezaReceitaRestricaoFonteRecurso.EhValido) Then
            parNaturezaReceitaRestricaoFonteRecursoVW.ValidationResult = objNaturezaReceitaRestricaoFonteRecurso.ValidationResult
            Return False
        End If

        If Not naturezaReceitaRestricaoFRDAO.Adicionar(objNaturezaReceitaRestricaoFonteRecurso, parDatabasePPA) Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível adicionar a restrição de fonte de recursos para a natureza de receita.")
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Maps each DAO row to a view model. An empty DAO collection gives an empty list, which
    ''' ValidarFonteRecurso and ObterSqlComRestricoes treat as no restriction.
    ''' </summary>
    Public Function Obter(ByVal parIdNaturezaReceitaPPA As Integer, ByVal parExercicio As Integer, ByVal parDataBasePPA As DAODatabase) As ICollection(Of NaturezaReceitaRestricaoFonteRecursoViewModel) Implements INaturezaReceitaRestricaoFonteRecursoServico.Obter
        Dim listNaturezaReceitaFR As ICollection(Of NaturezaReceitaRestricaoFonteRecurso) = naturezaReceitaRestricaoFRDAO.Obter(parIdNaturezaReceitaPPA, parExercicio, parDataBasePPA)
        Dim listNaturezaReceitaFRVW As New List(Of NaturezaReceitaRestricaoFonteRecursoViewModel)

        For Each objNRFR As NaturezaReceitaRestricaoFonteRecurso In listNaturezaReceitaFR
            listNaturezaReceitaFRVW.Add(AutoMapper.Mapper.Map(Of NaturezaReceitaRestricaoFonteRecurso, NaturezaReceitaRestricaoFonteRecursoViewModel)(objNRFR))
        Next
        Return listNaturezaReceitaFRVW
    End Function

    ''' <summary>
    ''' Uses the same mapping as Obter, but over every restriction of the exercise year rather than
    ''' one NaturezaReceita id.
    ''' </summary>
    Public Function ObterPorExercicio(ByVal parExercicio As Integer, ByVal parDataBasePPA As DAODatabase) As ICollection(Of NaturezaReceitaRestricaoFonteRecursoViewModel) Implements INaturezaReceitaRestricaoFonteRecursoServico.ObterPorExercicio
        Dim listNaturezaReceitaFR As ICollection(Of NaturezaReceitaRestricaoFonteRecurso) = naturezaReceitaRestricaoFRDAO.ObterPorExercicio(parExercicio, parDataBasePPA)
        Dim listNaturezaReceitaFRVW As New List(Of NaturezaReceitaRestricaoFonteRecursoViewModel)

        For Each objNRFR As NaturezaReceitaRestricaoFonteRecurso In listNaturezaReceitaFR
            listNaturezaReceitaFRVW.Add(AutoMapper.Mapper.Map(Of NaturezaReceitaRestricaoFonteRecurso, NaturezaReceitaRestricaoFonteRecursoViewModel)(objNRFR))
        Next
        Return listNaturezaReceitaFRVW
    End Function

    ''' <summary>
    ''' Returns True when there are no restrictions or when parCdFonteRecurso is among them;
    ''' otherwise it returns False and fills parMensagem with the allowed codes. parMensagem is
    ''' reset to an empty string before any check.
    ''' </summary>
    Public Function ValidarFonteRecurso(ByVal parIdNaturezaReceitaPPA As Integer, ByVal parCdFonteRecurso As Integer, ByVal parExercicio As Integer, ByVal parDataBasePPA As DAODatabase, ByRef parMensagem As String) As Boolean Implements INaturezaReceitaRestricaoFonteRecursoServico.ValidarFonteRecurso
        'Validar obrigatoriedade  das fontes vinculadas a natureza da receita 
        Dim objNaturezaReceita As NaturezaReceitaViewModel = naturezaReceitaServico.ObterNaturezaTCE(parIdNaturezaReceitaPPA, CShort(parExercicio), parDataBasePPA)
        ' When ObterNaturezaTCE returns Nothing, the id passed in is used as is; otherwise the
        ' restrictions are looked up under the IdNaturezaReceita it returned.
        Dim listNaturezaReceitaFR As ICollection(Of NaturezaReceitaRestricaoFonteRecursoViewModel) = Obter(If(objNaturezaReceita Is Nothing, parIdNaturezaReceitaPPA, objNaturezaReceita.IdNaturezaReceita), parExercicio, parDataBasePPA)

        parMensagem = ""
        If listNaturezaReceitaFR IsNot Nothing AndAlso listNaturezaReceitaFR.Count <= 0 Then
            Return True
        ElseIf Not listNaturezaReceitaFR.Any(Function(r) r.CodigoFonteRecurso = parCdFonteRecurso) Then
            parMensagem = "Fonte de Recursos não permitida para a receita selecionada."
            parMensagem += ControlChars.NewLine & ControlChars.NewLine
            parMensagem += "Fontes permitidas para esta natureza de receita: "
            parMensagem &= String.Join(",", listNaturezaReceitaFR.Select(Function(f) f.CodigoFonteRecurso)) & "."
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Builds a clause that starts with AND, to be appended after an existing condition.
    ''' Restrictions 100 and 101 give " AND cdFonteRecurso IN (100,101)", while an empty list gives
    ''' String.Empty, so the caller can append the result unconditionally.
    ''' </summary>
    Public Function ObterSqlComRestricoes(ByVal parIdNaturezaReceitaPPA As Integer, ByVal parExercicio As Integer, ByVal parDataBasePPA As DAODatabase) As String Implements INaturezaReceitaRestricaoFonteRecursoServico.ObterSqlComRestricoes
        Dim sql As String

        Dim objNaturezaReceita As NaturezaReceitaViewModel = naturezaReceitaServico.ObterNaturezaTCE(parIdNaturezaReceitaPPA, CShort(parExercicio), parDataBasePPA)
        Dim listNaturezaReceitaFR As ICollection(Of NaturezaReceitaRestricaoFonteRecursoViewModel) = Obter(objNaturezaReceita.IdNaturezaReceita, parExercicio, parDataBasePPA)
        If listNaturezaReceitaFR IsNot Nothing AndAlso listNaturezaReceitaFR.Count > 0 Then
            sql = " AND cdFonteRecurso IN (" & (String.Join(",", listNaturezaReceitaFR.Select(Function(f) f.CodigoFonteRecurso))) & ")"
        Else
            sql = String.Empty
        End If
        Return sql
    End Function

    ''' <summary>
    ''' Returns the mapped restriction for one NaturezaReceita id and source code in the given
    ''' exercise year.
    ''' </summary>
    Public Function ObterPorNaturezaFonte(IdNaturezaReceita As Integer, cdFonteRecurso As Integer, parExercicio As Integer, parDataBasePa As DAODatabase) As NaturezaReceitaRestricaoFonteRecursoViewModel Implements INaturezaReceitaRestricaoFonteRecursoServico.ObterPorNaturezaFonte
        Return AutoMapper.Mapper.Map(Of NaturezaReceitaRestricaoFonteRecurso, NaturezaReceitaRestricaoFonteRecursoViewModel)(naturezaReceitaRestricaoFRDAO.ObterPorNaturezaFonte(IdNaturezaReceita, cdFonteRecurso, parExercicio, parDataBasePa))
    End Function

    ''' <summary>
    ''' Maps the view model and passes it straight to the DAO, returning the DAO's result; no
    ''' EhValido check runs here.
    ''' </summary>
    Public Function Atualizar(objeto As NaturezaReceitaRestricaoFonteRecursoViewModel, parDataBasePPA As DAODatabase) As Boolean Implements INaturezaReceitaRestricaoFonteRecursoServico.Atualizar
        Dim obj As NaturezaReceitaRestricaoFonteRecurso = AutoMapper.Mapper.Map(Of NaturezaReceitaRestricaoFonteRecursoViewModel, NaturezaReceitaRestricaoFonteRecurso)(objeto)
        Return naturezaReceitaRestricaoFRDAO.Atualizar(obj, parDataBasePPA)
    End Function

#End Region

End Class
