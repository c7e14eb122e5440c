' Handles management units in three ways: choosing one through a lookup filtered by the user's
' permission, deleting its MSC import control rows, and checking whether any unit may import MSC.
' Consultar talks to the lookup through the globals glbWhere and glbItemSelect.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Public Class UnidadeGestoraServico

    Public Function Consultar(parcdUnidadeGestoraInformada As Short, ByRef parCdUnidadeGestora As Short) As Boolean

        Try

            ' Permission 9999 offers all units below 9998, and for institution type 1 only those
            ' with idFormaContabilizacao 1 plus unit 0; any other permission offers just that
            ' unit.
            If glbPermissaoUG = 9999 Then
                If glbTipoInstituicao = 1 Then
                    glbWhere = "(cdUnidadeGestora < 9998 And cdUnidadeGestora <> 0 And idFormaContabilizacao = 1) Or cdUnidadeGestora = 0"
                Else
                    glbWhere = "cdUnidadeGestora < 9998"
                End If
            Else
                glbWhere = " cdUnidadeGestora = " & glbPermissaoUG
            End If

                funConsultaTabela("UnidadeGestora", True)

                If Not IsNull(glbItemSelect) Then
                    parCdUnidadeGestora = Val(glbItemSelect)
                    ' Clearing the selection keeps a later lookup from reusing it; with no
                    ' selection the informed code is kept.
                    glbItemSelect = VB6VariantMethods.Null6
                Else
                    parCdUnidadeGestora = parcdUnidadeGestoraInformada
                End If

                Return True

        Catch exp As Exception
            Throw
        End Try

    End Function

    Public Function ExcluirDependencias(parCdUnidadeGestora As Short) As Boolean

        Dim strSQL As AutoStringBuilder

        strSQL = " DELETE FROM CONTROLE_IMPORTACAO_MSC " & String.Format("WHERE cdUnidadeGestora = {0} ", parCdUnidadeGestora)
        ' Returns False when supExecutaSQL reports failure, and True once the rows are deleted.
        If Not supExecutaSQL(strSQL, 512, glbDatabaseMvtoODBC) Then
            Return False
        End If

        Return True

    End Function

    Public Function ExisteUGSComPermissaoImportacaoMSC() As Boolean
        Dim dao As New clsUnidadeGestora
        Dim strMensagem As String = Nothing
        Dim ugs = dao.ObterListaUnidadesGestoras(strMensagem)
        Return ugs.
            Where(Function(a) (a.idFormaContabilizacao = enuTipoBaseDados.Integrada Or
                           a.idFormaContabilizacao = enuTipoBaseDados.Contabilidade) AndAlso
                           a.PERMITE_IMPORTAR_MSC = "S").
            Count > 0
    End Function

End Class
