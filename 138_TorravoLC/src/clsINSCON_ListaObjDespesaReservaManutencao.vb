' Wraps a list of clsINSCON_ObjDespesaReservaManutencao whose selection state lives on each item's
' Despesa rather than on the item itself.
Option Explicit On
Option Strict On

Public Class clsINSCON_ListaObjDespesaReservaManutencao
    Inherits Global.[AS].Comum.clsListaObj(Of clsINSCON_ObjDespesaReservaManutencao)

    Public Sub New()
        MyBase.New(New List(Of clsINSCON_ObjDespesaReservaManutencao))
    End Sub

    Public Overrides Sub OrdenaPadrao()
        Me.glpLista = (From OBJ As clsINSCON_ObjDespesaReservaManutencao In Me.glpLista Order By OBJ.Despesa.ObjDespesa.CodigoDespesa).ToList
    End Sub


    Public Function RetornaListaSelecionados() As List(Of clsINSCON_ObjDespesaReservaManutencao)
        Return Me.glpLista.FindAll(Function(x As clsINSCON_ObjDespesaReservaManutencao) x.Despesa.Selecionado)
    End Function

    Public Function RetornaListaSelecionadosPorAcao(pListaAcao As List(Of Global.[AS].Comum.modEnuInscon.enuAcaoDespesaReservaManutencao)) As List(Of clsINSCON_ObjDespesaReservaManutencao)
        Dim listaRetorno As New List(Of clsINSCON_ObjDespesaReservaManutencao)
        For Each Acao In pListaAcao
            ' An item qualifies only when its reservation is chosen by source and its action
            ' equals the current one. Results are grouped in the order of pListaAcao, and a
            ' repeated action adds its items again: {A, A} returns each match twice.
            listaRetorno.AddRange(Me.glpLista.FindAll(Function(x As clsINSCON_ObjDespesaReservaManutencao) x.Despesa.ObjReserva.RegistroSelecionado = Global.[AS].Comum.modEnuInscon.enumReservaRecurso_OpcaoSelecao.Selecao_pela_Fonte And x.Acao = Acao))
        Next

        Return listaRetorno
    End Function


End Class
