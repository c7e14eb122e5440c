' Holds a list of resource reservation records and answers questions about it: whether any record
' has a given situation or selection option, which records are selected, and the rounded totals
' reserved and reversed. Every query scans glpLista from the base class on each call, and nothing
' is cached.
Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports System.Linq
Imports [AS].Comum
''' <summary>
''' Lista Dos objetos da Reserva de recurso do LC
''' </summary>
Public Class clsINSCON_ListaObjReservaRecurso
    Inherits clsListaObj(Of Torravo.LC.clsINSCON_ObjReserva)

#Region " New() "

    Public Sub New()
        MyBase.New(New List(Of Torravo.LC.clsINSCON_ObjReserva)())

    End Sub

#End Region

#Region " Métodos "
    Public Overrides Sub OrdenaPadrao()

    End Sub

    Public Function ExisteAlgumaDespesaComReservaRecursoPendente() As Boolean

        ' Find returns the first match or Nothing, so the result is True as soon as one record has
        ' situation 0, 2 or 3; an empty list gives False.
        Return Me.glpLista.Find(Function(x) x.SituacaoAtualReservaRecurso = 0 Or x.SituacaoAtualReservaRecurso = 2 Or x.SituacaoAtualReservaRecurso = 3) IsNot Nothing

    End Function

    Public Function ExisteAlgumaDespesaComReservaRecursoRealizada() As Boolean
        Return Me.glpLista.Find(Function(x) x.SituacaoAtualReservaRecurso = 1) IsNot Nothing
    End Function


    Public Function ExisteAlgumaDespesaComOpcaoSelecaoSelecionado() As Boolean
        Return Me.glpLista.Find(Function(x) x.RegistroSelecionado = enumReservaRecurso_OpcaoSelecao.SelecionadoPorOrgao) IsNot Nothing
    End Function

    Public Function RetornaListaReservaRecursoSelecionada() As List(Of clsINSCON_ObjReserva)
        Return Me.glpLista.FindAll(Function(x) x.RegistroSelecionado = enumReservaRecurso_OpcaoSelecao.SelecionadoPorOrgao)
    End Function

    ''' <summary>
    ''' Retorna se o usuário selecinou algum Item 
    ''' </summary>
    Public Function UsuarioSelecionouAlgumRegistro() As Boolean
        ' Same test as ExisteAlgumaDespesaComOpcaoSelecaoSelecionado.
        Return Me.glpLista.Find(Function(x) x.RegistroSelecionado = modEnuInscon.enumReservaRecurso_OpcaoSelecao.SelecionadoPorOrgao) IsNot Nothing
    End Function


    Public Function ExisteReservaRecursoSemSaldo() As Boolean
        Return Me.glpLista.Find(Function(x) x.RegistroSelecionado = modEnuInscon.enumReservaRecurso_OpcaoSelecao.ValorIndisponivel) IsNot Nothing
    End Function

    Public Function UsuarioPossuiPermissaoEmTodosOrgao() As Boolean
        ' Returns True when at least one record is marked SemPermissaoOrgao, and False for an
        ' empty list; the next method works the same way with SemPermissaoUnidadeGestora.
        Return Me.glpLista.Find(Function(x) x.RegistroSelecionado = modEnuInscon.enumReservaRecurso_OpcaoSelecao.SemPermissaoOrgao) IsNot Nothing
    End Function

    Public Function UsuarioPossuiPermissaoEmTodasUnidadesGestoras() As Boolean
        Return Me.glpLista.Find(Function(x) x.RegistroSelecionado = modEnuInscon.enumReservaRecurso_OpcaoSelecao.SemPermissaoUnidadeGestora) IsNot Nothing
    End Function


    Public Function ValorTotalReservado() As Decimal
        ' Sums ValorReservado over Realizada records only and rounds to two places, so an empty or
        ' unmatched list gives 0. For example, Realizada records of 100.10 and 50.25 plus one
        ' ReservaEstornada record give 150.35.
        Return VBLibrary.VB6Methods.Round6(Me.glpLista.Where(Function(x As clsINSCON_ObjReserva) x.SituacaoAtualReservaRecurso = modEnuInscon.enumReservaRecurso_SituacaoAtual.Realizada).Sum(Function(x As clsINSCON_ObjReserva) x.ValorReservado), 2)
    End Function
    Public Function ValorTotalEstornado() As Decimal
        ' Sums ValorEstornado over ReservaEstornada records only, so no record is counted in both
        ' totals.
        Return VBLibrary.VB6Methods.Round6(Me.glpLista.Where(Function(x As clsINSCON_ObjReserva) x.SituacaoAtualReservaRecurso = modEnuInscon.enumReservaRecurso_SituacaoAtual.ReservaEstornada).Sum(Function(x As clsINSCON_ObjReserva) x.ValorEstornado), 2)
    End Function
#End Region

End Class
