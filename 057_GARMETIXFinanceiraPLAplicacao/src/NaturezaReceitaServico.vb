' Serves NaturezaReceita lookups from a Shared DAO, mapping single results to view models with
' AutoMapper and building a code-to-id dictionary for a year. Provider selection through the
' constructor and disposal of the Shared DAO follow the same pattern as the other services here.
Imports VBLibrary
Imports GARMETIX.Financeira.PL.Dados
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports System.Configuration

Public Class NaturezaReceitaServico
    Implements INaturezaReceitaServico

    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared naturezaReceitaDAO As INaturezaReceitaDao = factory.NaturezaReceitaDao


#Region "Disposable Support"

    Protected Overridable Sub Dispose(disposing As Boolean)
        naturezaReceitaDAO.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    Public Sub New(Optional dataProviderMock As Boolean = False)
        If dataProviderMock Then
            provider = ConfigurationManager.OpenExeConfiguration(Reflection.Assembly.GetExecutingAssembly.Location).AppSettings.Settings.Item("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            naturezaReceitaDAO = factory.NaturezaReceitaDao
        End If

        AutoMapperConfig.InicializarAutoMapperNaturezaReceita()
    End Sub

#Region "Banco PPA"

    ''' <summary>
    ''' Declared Private, so it can only be reached through INaturezaReceitaServico, which is how
    ''' NaturezaReceitaRestricaoFonteRecursoServico calls it.
    ''' </summary>
    Private Function ObterNaturezaTCE(ByVal parIdNaturezaReceitaPPA As Integer, ByVal parExercicio As Short, ByVal parDataBasePPA As DAODatabase) As NaturezaReceitaViewModel Implements INaturezaReceitaServico.ObterNaturezaTCE
        Return AutoMapper.Mapper.Map(Of NaturezaReceita, NaturezaReceitaViewModel)(naturezaReceitaDAO.ObterNaturezaTCE(parIdNaturezaReceitaPPA, parExercicio, parDataBasePPA))
    End Function

    ''' <summary>
    ''' Walks the DAO's container row by row until EOF, keying each cdNaturezaReceita string to its
    ''' idNaturezaReceita; for example, a row with code "1.1.1" and id 42 becomes the entry
    ''' ("1.1.1", 42). Dictionary.Add throws ArgumentException if the same code appears twice.
    ''' </summary>
    Public Function BuscaDicNaturezaIDAno(ByVal parAno As Integer, ByVal parDataBasePpa As DAODatabase) As Dictionary(Of String, Integer) Implements INaturezaReceitaServico.BuscaDicNaturezaIDAno
        Dim dicNatureza As New Dictionary(Of String, Integer)
        Dim dicIDNatureza As SULibrary.clsContainer = naturezaReceitaDAO.ObterIdNaturezaAno(parAno, parDataBasePpa)
        While Not dicIDNatureza.EOF
            dicNatureza.Add(dicIDNatureza("cdNaturezaReceita").AsString, dicIDNatureza("idNaturezaReceita").AsInteger)
            dicIDNatureza.MoveNext()
        End While
        Return dicNatureza
    End Function

#End Region

End Class
