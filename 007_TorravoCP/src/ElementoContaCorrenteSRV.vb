' Loads the checking-account elements for an exercise through ElementoContaCorrenteDAO, and turns
' one element definition into an empty ElementoComumValor ready to take a value. Both load methods
' treat an empty result as an error.
Imports GARMETIX.Financeira.Dominio
Imports System.Collections.Generic
Imports GARMETIX.Financeira.Dominio.Core.MovimentoFinanceiro

Public Class ElementoContaCorrenteSRV

    Public Sub New()

    End Sub
    Public Function ObterListaTodosElementosContaCorrente(parExercicio As Int16) As List(Of ElementoContaCorrente)
        Dim ret As New List(Of ElementoContaCorrente)
        ' A new DAO is built on every call and bound to the given exercise.
        Dim mDAO As New ElementoContaCorrenteDAO(parExercicio)

        ret = mDAO.ObterTodosElementosTodasContas(enumTipoElementoComum.ContaCorrente)

        ' An empty list raises ArgumentException instead of returning nothing. The message text is
        ' shared with the per-account method.
        If ret.Count = 0 Then
            Throw New ArgumentException("MovimentoContaCorrenteFactory. Lista de Elementos Comuns inválida.")
        End If

        Return ret

    End Function

    Public Function ObterElementosdaContaCorrente(parExercicio As Int16, parcdContaCorrenteTCE As Integer) As List(Of ElementoContaCorrente)
        Dim ret As New List(Of ElementoContaCorrente)
        Dim mDAO As New ElementoContaCorrenteDAO(parExercicio)

        ' Only elements of the given TCE account are loaded. Zero matches throw the same
        ' ArgumentException.
        ret = mDAO.ObterTodosElementosDaContaCorrente(parcdContaCorrenteTCE, enumTipoElementoComum.ContaCorrente)

        If ret.Count = 0 Then
            Throw New ArgumentException("MovimentoContaCorrenteFactory. Lista de Elementos Comuns inválida.")
        End If

        Return ret

    End Function

    Public Function CriaObjetoElementoComumValor(parElementoContaCorrente As ElementoContaCorrente) As ElementoComumValor
        Dim mIDTipoCampo As enuGridColumnType

        ' The field type is matched by its text, which Enum.Parse accepts as a member name or a
        ' number. Text that matches neither throws.
        mIDTipoCampo = System.Enum.Parse(GetType(enuGridColumnType), parElementoContaCorrente.ElementoComum.idTipoCampo.ToString)
        Return New ElementoComumValor(parElementoContaCorrente.CdContaCorrenteTCE, parElementoContaCorrente.IdElementoComum, parElementoContaCorrente.ElementoComum.dsElementoComum, mIDTipoCampo, parElementoContaCorrente.ElementoComum.dsCampoElementoComum, parElementoContaCorrente.ElementoComum.nrTamanhoCampo)
    End Function

End Class
