' Implements IAnexo06LinhaDAO without touching a database and keeps no state between calls.
' Adicionar stores nothing and reports success, and ObterTodos always returns the same seven fixed
' rows, so results do not depend on call order.
Imports System
Imports System.Collections.Generic
Imports GARMETIX.Financeira.CP.Dominio
Imports VBLibrary
Imports System.Data.SqlClient


Public Class Anexo06LinhaDAOMock
    Implements IAnexo06LinhaDAO

    Public Sub Dispose() Implements IDisposable.Dispose
        Throw New NotImplementedException()
    End Sub

    ''' <summary>
    ''' Adicionar para Anexo06Linha
    ''' </summary>
    Function Adicionar(anexo06Linha As Anexo06Linha, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IAnexo06LinhaDAO.Adicionar
        ' Returns True whatever is passed, so an Anexo06Linha added here never appears in a later
        ' ObterTodos result.
        Return True
    End Function

    ''' <summary>
    ''' parExercicio, parTipo and parSomenteAnaliticas are not consulted. Even with
    ''' parSomenteAnaliticas True, the two rows with Analitica "N" (ids 243 and 244) come back
    ''' alongside the five "S" rows.
    ''' </summary>
    Function ObterTodos(parExercicio As Integer, parTipo As String, parSomenteAnaliticas As Boolean, ParDataBasePPA As VBLibrary.DAODatabase) As ICollection(Of Anexo06Linha) Implements IAnexo06LinhaDAO.ObterTodos
        ' A new list is built on every call, so a caller that edits the returned collection does
        ' not change what the next call returns.
        Dim ls As New List(Of Anexo06Linha)

        ls.Add(New Anexo06Linha With {.Id = 243, .NumeroLinha = 1, .Exercicio = 2021, .Descricao = "RECEITAS CORRENTES(I)", .Tipo = "R", .Analitica = "N"})
        ls.Add(New Anexo06Linha With {.Id = 244, .NumeroLinha = 5, .Exercicio = 2021, .Descricao = "   Impostos, Taxas e Contribuições de Melhoria", .Tipo = "R", .Analitica = "N"})
        ls.Add(New Anexo06Linha With {.Id = 245, .NumeroLinha = 10, .Exercicio = 2021, .Descricao = "     IPTU", .Tipo = "R", .Analitica = "S"})
        ls.Add(New Anexo06Linha With {.Id = 246, .NumeroLinha = 20, .Exercicio = 2021, .Descricao = "     ISS", .Tipo = "R", .Analitica = "S"})
        ls.Add(New Anexo06Linha With {.Id = 247, .NumeroLinha = 30, .Exercicio = 2021, .Descricao = "     ITBI", .Tipo = "R", .Analitica = "S"})
        ls.Add(New Anexo06Linha With {.Id = 248, .NumeroLinha = 40, .Exercicio = 2021, .Descricao = "     IRRF", .Tipo = "R", .Analitica = "S"})
        ls.Add(New Anexo06Linha With {.Id = 249, .NumeroLinha = 50, .Exercicio = 2021, .Descricao = "     Outros Impostos, Taxas, e Contribuições de Melhoria", .Tipo = "R", .Analitica = "S"})

        Return ls
    End Function

End Class
