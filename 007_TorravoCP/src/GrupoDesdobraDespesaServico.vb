' Wraps GrupoDesdobramentoDespDAO so that callers can save, read and delete the link between an
' expense breakdown code and a teaching-type sub-group. The read method builds a
' GrupoDesdobramentoDespesa from the DAO row and then fetches its sub-group and teaching type
' through clsSubGrupoDespesaEducServico. It also records in ExisteGrupo whether any row was found.
' Each method uses On Error GoTo to reach its closing label, so a run-time error leaves the
' Boolean result at its default False.
Option Explicit On

Public Class GrupoDesdobraDespesaServico

    ''' <summary>
    ''' Set only by ObterGrupoPorDesdobramentoDespesa, and only when its query succeeds; it stays
    ''' False before the first such call.
    ''' </summary>
    Private glfExisteGrupo As Boolean

    Public Sub New()

    End Sub

    Public ReadOnly Property ExisteGrupo() As Boolean
        Get
            ExisteGrupo = glfExisteGrupo
        End Get
    End Property

    ''' <summary>
    ''' Does no work: it ignores parDataBase and always returns True.
    ''' </summary>
    Public Function Inicializar(Optional parDataBase As VBLibrary.DAODatabase = Nothing) As Boolean

        Inicializar = True

    End Function

    ''' <summary>
    ''' Grava o grupo de desdoras de acordo o o desdobramento informado
    ''' </summary>
    Public Function GravarGrupoDesdobramento(parGrupoDesdobramento As GrupoDesdobramentoDespesa) As Boolean
        ' Success depends entirely on the DAO, which writes both the link row and its
        ' RelGastosEducacao row.
        On Error GoTo Err_GravarGrupoDespesa

        Dim grupoDAO As New GrupoDesdobramentoDespDAO

        If grupoDAO.GravarGrupoDesdobramento(parGrupoDesdobramento) Then

            GravarGrupoDesdobramento = True

        End If

Err_GravarGrupoDespesa:
    End Function

    ''' <summary>
    ''' Obtem as informações do grupo pelo código do desdobramento da despesa
    ''' </summary>
    Public Function ObterGrupoPorDesdobramentoDespesa(parCdDesdobramentoDespesa As Integer, ByRef parVinculoRetorno As GrupoDesdobramentoDespesa) As Boolean
        On Error GoTo Err_ObterGrupoPorDesdobramentoDespesa

        Dim grupoDAO As New GrupoDesdobramentoDespDAO
        Dim container As New SULibrary.clsContainer
        Dim vinculo As New GrupoDesdobramentoDespesa
        Dim subgrupo As New clsSubGrupoDespesaEducacao
        Dim subgrupoServico As New clsSubGrupoDespesaEducServico
        Dim tipoEnsino As New clsTipoEnsino

        If grupoDAO.ObterGrupoPorDesdobramentoDespesa(parCdDesdobramentoDespesa, container) Then

            ' The function returns True whenever the query ran, even with zero rows. Callers must
            ' read ExisteGrupo to tell "not linked" from "linked".
            glfExisteGrupo = container.Count > 0

            If container.Count > 0 Then

                ' AndAlso stops at the first failing lookup, and in that case parVinculoRetorno
                ' keeps whatever the caller passed in, even though the function still returns
                ' True.
                If subgrupoServico.Inicializar() AndAlso subgrupoServico.ObterSubGrupoPorID(CShort(container.FieldByName("ID_SUBGRUPO").AsInteger), subgrupo) AndAlso subgrupoServico.ObterTiposEnsinoPorId(CShort(container.FieldByName("ID_TIPO_ENSINO").AsInteger), tipoEnsino) Then

                    vinculo.cdDesdobramentoDespesa = container.FieldByName("CD_DESPESA_SECUNDARIA").AsInteger
                    vinculo.subGrupoDespesaEducacao = subgrupo
                    vinculo.tipoEnsino = tipoEnsino

                    parVinculoRetorno = vinculo

                End If
            End If

            ObterGrupoPorDesdobramentoDespesa = True

        End If

Err_ObterGrupoPorDesdobramentoDespesa:

        ' The label is reached on normal exit as well as after an error, so these releases run on
        ' both paths.
        container = Nothing
        vinculo = Nothing
        subgrupo = Nothing
        subgrupoServico = Nothing
        tipoEnsino = Nothing

    End Function

    Public Function ExcluirGrupoDesdobramentoDespesa(parGrupoDesdobramentoDespesa As GrupoDesdobramentoDespesa) As Boolean
        On Error GoTo Err_ExcluirGrupoDesdobramento

        Dim grupoDAO As New GrupoDesdobramentoDespDAO

        If grupoDAO.ExcluirGrupoDesdobramentoDespesa(parGrupoDesdobramentoDespesa) Then

            ExcluirGrupoDesdobramentoDespesa = True

        End If

Err_ExcluirGrupoDesdobramento:
    End Function

End Class
