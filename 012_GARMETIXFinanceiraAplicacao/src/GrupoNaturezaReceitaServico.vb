' Answers whether a revenue nature belongs to a given group by loading that nature's group links
' from a DAO and scanning them. Provider, factory and DAO are Shared fields set once per process.
' Passing the mock flag to the constructor rebinds them for every instance.
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Class GrupoNaturezaReceitaServico
    Implements IGrupoNaturezaReceitaServico

    'criando uma classe statica para que o factory possa ser falso no Mock
    Private Shared provider As String = "ado.net"
    Private Shared factory As IDaoFactory = DaoFactories.GetFactory(provider)
    Private Shared grupoNaturezaReceitaDao As IGrupoNaturezaReceitaDao = factory.GrupoNaturezaReceitaDao

    ''' <summary>
    ''' Disposes the Shared DAO that all instances of this class use.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        'Colocar disposes em oobjetos aqui
        grupoNaturezaReceitaDao.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub


    Sub New(Optional ByVal dataProviderMock As Boolean = False)
        'Apenas para uso de [teste de unidade do Mock]
        If dataProviderMock = True Then
            provider = Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location()).AppSettings.Settings("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)
            grupoNaturezaReceitaDao = factory.GrupoNaturezaReceitaDao
        End If

        'incializa classe de mapeamento de objetos
        AutoMapperConfig.InicializarAutoMapperGrupoNaturezaReceita()
    End Sub

    Public Function NaturezaPertenceGrupo(ByVal paridNaturezaReceita As Integer,
                                          ByVal parGrupo As enuCodigoGruposAssuntoPlano,
                                          ByVal parDataBaseMovto As DAODatabase) As Boolean _
        Implements IGrupoNaturezaReceitaServico.NaturezaPertenceGrupo

        Dim lGruposNaturezaReceita As List(Of GrupoNaturezaReceita)

        ' An id of 0 is answered False at once, with no database call.
        If paridNaturezaReceita = 0 Then
            Return False
        End If

        lGruposNaturezaReceita = grupoNaturezaReceitaDao.ObterTodos(paridNaturezaReceita, parDataBaseMovto)
        If lGruposNaturezaReceita IsNot Nothing Then
            ' Linear scan that returns on the first link whose Codigo equals the enum's value. For
            ' example, links with codes 2 and 7, checked against a group whose value is 7, return
            ' True on the second item. A Nothing list, or a list with no match, falls through to
            ' False.
            For Each GrupoNaturezaReceita As GrupoNaturezaReceita In lGruposNaturezaReceita
                'natureza pertence ao grupo informado?
                If GrupoNaturezaReceita.Codigo = parGrupo Then
                    Return True
                End If
            Next
        End If
        'qq outra situação retornar false
        Return False
    End Function

End Class
