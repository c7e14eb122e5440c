' Implements the IAnexo06MetaDAO contract with fixed answers and never touches any database, so
' code that depends on the interface can run without a real data source. Every method ignores all
' of its arguments, including the DAODatabase connection, and returns a constant or a newly built
' list. The existence checks always answer True, the writes always report success, and the reads
' always give a value of 10. The class keeps no state, so writes leave no trace that a later read
' could see.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports VBLibrary

''' <summary>
''' The class has no fields, so instances are interchangeable and calls may come in any order. For
''' example, AdicionaValor with a value of 500 followed by ObterValor for the same key still returns
''' 10. Tests that rely on a write being read back cannot observe it through this class.
''' </summary>
Public Class Anexo06MetaDAOMock

    Implements IAnexo06MetaDAO

    ''' <summary>
    ''' Dispose is empty because nothing is held open. Calling it once, many times or never has no
    ''' effect, and the other methods keep working after it.
    ''' </summary>
    Public Sub Dispose() Implements IAnexo06MetaDAO.Dispose
    End Sub

    ''' <summary>
    ''' ExisteValor answers True for every key, including a negative exercise, a null parTipo or an
    ''' unused line number. Any caller that branches on this result will only ever take the True
    ''' branch.
    ''' </summary>
    Public Function ExisteValor(parExercicio As Integer, parUnidadeGestora As Integer, parNumLinha As Integer, parTipo As String,
                                parDataBaseCPE As DAODatabase) As Boolean Implements IAnexo06MetaDAO.ExisteValor
        Return True
    End Function

    ''' <summary>
    ''' AdicionaValor reports success without storing parValor. A zero, negative or very large
    ''' decimal gives True all the same, and nothing is written.
    ''' </summary>
    Public Function AdicionaValor(parExercicio As Integer, parUnidadeGestora As Integer,
                                    parNumLinha As Integer, parTipo As String, parValor As Decimal,
                                    parDataBaseCPE As DAODatabase) As Boolean Implements IAnexo06MetaDAO.AdicionaValor
        Return True
    End Function

    ''' <summary>
    ''' AtualizaValor is the same no-op as AdicionaValor and also returns True. An update to a key
    ''' that was never added does not fail here.
    ''' </summary>
    Public Function AtualizaValor(parExercicio As Integer, parUnidadeGestora As Integer, parNumLinha As Integer,
                                  parTipo As String, parValor As Decimal, parDataBaseCPE As DAODatabase) As Boolean Implements IAnexo06MetaDAO.AtualizaValor
        Return True
    End Function

    Public Function ObterValor(parExercicio As Integer, parUnidadeGestora As Integer, parNumLinha As Integer,
                            parTipo As String, parDataBaseCPE As DAODatabase) As Decimal Implements IAnexo06MetaDAO.ObterValor
        Return 10
    End Function

    ''' <summary>
    ''' ObterTodos never reads its filters. parUnidadesGestoras is not parsed, so a null, empty or
    ''' malformed string raises no error. A reversed exercise range such as 2030 to 2010 returns the
    ''' same rows as any other range.
    ''' </summary>
    Public Function ObterTodos(parUnidadesGestoras As String, parExercicioInicial As Integer, parExercicioFinal As Integer,
                               parDataBaseCPE As DAODatabase) As ICollection(Of Anexo06Meta) Implements IAnexo06MetaDAO.ObterTodos

        ' A new list is built on every call. A caller that adds or removes items therefore does
        ' not change what the next call returns.
        Dim lista As New List(Of Anexo06Meta)
        ' Every row has Exercicio 2021, UnidadeGestora 0 and Valor 10, and only Id differs. Other
        ' Anexo06Meta properties keep their defaults. With Valor fixed at 10, the 81 rows sum to
        ' 810, which is a handy figure for checking totals in tests.
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 243, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 244, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 245, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 246, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 247, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 248, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 249, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 250, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 251, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 252, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 253, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 254, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 255, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 256, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 257, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 258, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 259, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 260, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 261, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 262, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 263, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 264, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 265, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 266, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 267, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 268, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 269, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 270, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 271, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 272, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 273, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 274, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 275, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 276, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 277, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 278, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 279, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 280, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 281, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 282, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 283, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 284, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 285, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 286, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 287, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 288, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 289, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 290, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 291, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 292, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 293, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 294, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 295, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 296, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 297, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 298, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 299, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 300, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 301, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 302, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 303, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 304, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 305, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 306, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 307, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 308, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 309, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 310, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 311, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 312, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 313, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 314, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 315, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 316, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 317, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 318, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 319, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 320, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 321, .UnidadeGestora = 0, .Valor = 10})
        ' After 321 the Ids continue at 323 and end at 324. Counting the rows gives 79 for 243
        ' through 321 plus these 2, for 81 in all, rather than the 82 that the span 243 to 324
        ' would hold.
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 323, .UnidadeGestora = 0, .Valor = 10})
        lista.Add(New Anexo06Meta With {.Exercicio = 2021, .Id = 324, .UnidadeGestora = 0, .Valor = 10})
        ' The List is returned through the ICollection interface, so callers get Count and
        ' enumeration directly. They may also modify the copy they receive.
        Return lista
    End Function

    ''' <summary>
    ''' ExisteRegistro answers True for any units and exercise range. This agrees with ObterTodos,
    ''' which never returns an empty list, so a caller that checks existence before fetching always
    ''' goes on to the fetch.
    ''' </summary>
    Public Function ExisteRegistro(parUnidadesGestoras As String, parExercicioInicial As Integer, parExercicioFinal As Integer, parDataBaseCPE As DAODatabase) As Boolean Implements IAnexo06MetaDAO.ExisteRegistro
        Return True
    End Function

End Class
