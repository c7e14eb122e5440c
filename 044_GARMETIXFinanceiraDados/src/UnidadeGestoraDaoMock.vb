' Provides managing-unit lookups from fixed in-code data instead of a database. Obter echoes the
' requested code into a template unit. The list queries return the same five units whatever their
' filters, and the remaining queries answer with constants.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Public Class UnidadeGestoraDaoMock : Implements IUnidadeGestoraDao

    ''' <summary>
    ''' The optional flags are ignored, and only the code shapes the result.
    ''' </summary>
    Public Function Obter(cdUnidadeGestora As Integer, db As DAODatabase, Optional baseCentralizada As Boolean = False, Optional parMostrarUgGrupConsolidadas As Boolean = False) As UnidadeGestora Implements IUnidadeGestoraDao.Obter

        Dim ug = New UnidadeGestora With {
            .CdUnidadeGestora = cdUnidadeGestora,
            .DsUnidadeGestora = "UNIDADE GESTORA TESTE",
            .IdFormaContabilizacao = enuTipoBaseDados.Previdencia,
            .IdPrestacaoContas = 1,
            .idRPPS = "",
            .idSegregacaoMassa = 0,
            .idSequenciaEmpenhoUG = 1,
            .TipoInstituicao = TipoInstituicao.Direta,
            .TipoInstituicaoES = TipoInstituicaoES.ESTADUAL
            }
        ' A code of -1 leaves nrCNPJ at its default value. Any other code, including 0, gets the
        ' fixed number below.
        If cdUnidadeGestora <> -1 Then
            ug.nrCNPJ = 23456999000183
        End If

        Return ug
    End Function


    ''' <summary>
    ''' The SQL filter text is not used, and the same unit comes back for any input.
    ''' </summary>
    Public Function ObterModalUG(sqlWhere As String, db As DAODatabase) As UnidadeGestora Implements IUnidadeGestoraDao.ObterModalUG

        Return New UnidadeGestora(0, "PREFEITURA MUNICIPAL DE VALE EXEMPLO", 1, 1)

    End Function
    ''' <summary>
    ''' The exercise year, institution type and prefix are ignored.
    ''' </summary>
    Public Function ObterPorExercicioETipoInstituicao(prefixoSqlNovo As String, exercicio As Integer, tipoInstituicao As TipoInstituicaoEnum?, db As DAODatabase) As UnidadeGestora Implements IUnidadeGestoraDao.ObterPorExercicioETipoInstituicao
        Return New UnidadeGestora(0, "CÂMARA MUNICIPAL DE VEREADORES", 2, 1)
    End Function

    ''' <summary>
    ''' Returns the same five units as ObterTodasAtivas, built afresh on each call. Two of them
    ''' share code 0, so callers that key by code will see a duplicate.
    ''' </summary>
    Public Function ObterPorCodigoEVigencia(cdUnidadeGestora As Integer, dataVigencia As String, db As DAODatabase) As ICollection(Of UnidadeGestora) Implements IUnidadeGestoraDao.ObterPorCodigoEVigencia

        Dim unidades As New List(Of UnidadeGestora) From {
            New UnidadeGestora(0, "PREFEITURA MUNICIPAL DE VALE EXEMPLO", 1, 1),
            New UnidadeGestora(0, "CÂMARA MUNICIPAL DE VEREADORES", 2, 1),
            New UnidadeGestora(2, "FUNDO MUNICIPAL DE SAUDE", 1, 1),
            New UnidadeGestora(9998, "ADMINISTRAÇÃO DIRETA", 1, 1),
            New UnidadeGestora(9999, "CONSOLIDADO", 1, 1)
        }

        Return unidades
    End Function

    ''' <summary>
    ''' A new list is built on each call, so a caller may change it without affecting later calls.
    ''' </summary>
    Public Function ObterTodasAtivas(db As DAODatabase) As ICollection(Of UnidadeGestora) Implements IUnidadeGestoraDao.ObterTodasAtivas

        Dim unidades As New List(Of UnidadeGestora) From {
            New UnidadeGestora(0, "PREFEITURA MUNICIPAL DE VALE EXEMPLO", 1, 1),
            New UnidadeGestora(0, "CÂMARA MUNICIPAL DE VEREADORES", 2, 1),
            New UnidadeGestora(2, "FUNDO MUNICIPAL DE SAUDE", 1, 1),
            New UnidadeGestora(9998, "ADMINISTRAÇÃO DIRETA", 1, 1),
            New UnidadeGestora(9999, "CONSOLIDADO", 1, 1)
        }

        Return unidades
    End Function

    ''' <summary>
    ''' Codes 0 to 3 are reported as open whatever list or month is passed.
    ''' </summary>
    Public Function ObterUgsComPeriodoAberto(listaUgs As String, mesFinal As Short, db As DAODatabase) As ICollection(Of Short) Implements IUnidadeGestoraDao.ObterUgsComPeriodoAberto

        Dim unidades As New List(Of Short) From {
            0, 1, 2, 3
        }

        Return unidades
    End Function

    ''' <summary>
    ''' Zero for every unit and month.
    ''' </summary>
    Public Function ObterMesBloqueadoPorUG(cdUnidadeGestora As Integer, dataMesMovimento As Short, db As DAODatabase) As Short Implements IUnidadeGestoraDao.ObterMesBloqueadoPorUG
        Return 0
    End Function

    ''' <summary>
    ''' Any unit code counts as present.
    ''' </summary>
    Public Function ExisteListaUg(cdUnidadeGestora As Integer, db As DAODatabase) As Boolean Implements IUnidadeGestoraDao.ExisteListaUg
        Return True
    End Function

    Public Sub Dispose() Implements IUnidadeGestoraDao.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function ObterTodasUGCentralizadas(tipoInstituicao As TipoInstituicaoEnum, parDataBaseMvto As DAODatabase) As ICollection(Of UnidadeGestora) Implements IUnidadeGestoraDao.ObterTodasUGCentralizadas
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' The group is ignored, and the text is always (-1), a parenthesised list with a single code.
    ''' </summary>
    Public Function ObterListaUGsGrupo(parGrupoUnidadeGestora As Integer, parDataBaseMovto As DAODatabase) As String Implements IUnidadeGestoraDao.ObterListaUGsGrupo
        Return "(-1)"
    End Function

    Public Function ObterSQLConsultaUG(parWhere As String) As String Implements IUnidadeGestoraDao.ObterSQLConsultaUG
        Throw New NotImplementedException()
    End Function
End Class
