' Looks up one exclusion control record in PR_ControleLimiteCreditoAdicional by its control code
' and management unit, and returns it as a CodigoExclusao or Nothing. ObterPorCodigo builds the
' SELECT text, and the institution type decides which units may match. The query runs without
' cache through supConsultaSQL, and MapToModel reads the first row and closes the recordset.
' Dispose only suppresses finalization.
Imports GARMETIX.Financeira.PL.Dominio
Imports SULibrary.modSUSQL
Imports VBLibrary
Public Class CodigoExclusaoDAO
    Implements ICodigoExclusaoDAO

    Public Function ObterPorCodigo(cdControleExclusao As Short, unidadeGestora As Short, cdUgCriacao As Short, tipoInstituicao As Short, db As DAODatabase) As CodigoExclusao Implements ICodigoExclusaoDAO.ObterPorCodigo
        Dim rsCodigoExclusao As DAORecordset = Nothing
        Dim sqlCodigoExclusao As AutoStringBuilder = New AutoStringBuilder

        sqlCodigoExclusao = "SELECT cdUnidadeGestora, cdControleExclusao, cdTipoExclusao, idConsideraLimite, tpLei, nrArtigo, dtMesInclusao "
        sqlCodigoExclusao &= " FROM PR_ControleLimiteCreditoAdicional"
        sqlCodigoExclusao &= " WHERE cdControleExclusao = " & cdControleExclusao

        'TipoInstituicao = 1 : "Estadual" - o nível de controle é da UG de Criação e da Unidade Gestora conectada
        'TipoInstituicao = 2 : "Federal" - o nível de controle é somente o da Unidade Gestora conectada
        If (tipoInstituicao = 1) Then

            ' Worked example: unidadeGestora 10 and cdUgCriacao 3 append " AND (cdUnidadeGestora =
            ' 10 OR cdUnidadeGestora = 3 )". The parentheses keep the OR from escaping the
            ' cdControleExclusao condition.
            sqlCodigoExclusao &= " AND (cdUnidadeGestora = " & unidadeGestora
            sqlCodigoExclusao &= " OR cdUnidadeGestora = " & cdUgCriacao
            sqlCodigoExclusao &= " )"


        Else
            ' Every tipoInstituicao other than 1 takes this branch, not only 2.
            sqlCodigoExclusao &= " AND cdUnidadeGestora = " & unidadeGestora
        End If

        Call supConsultaSQL(sqlCodigoExclusao, DOMCONST_SUDataCache.SUDataCacheSemCache, db, rsCodigoExclusao)
        ' MapToModel receives the recordset that supConsultaSQL filled through its last argument.
        Return MapToModel(rsCodigoExclusao, db)
    End Function

    ''' <summary>
    ''' Returns Nothing when the recordset is Nothing or has no rows. When several rows match, which
    ''' can happen when both units hold the code, only the row the cursor is on first is mapped. The
    ''' recordset is closed whenever it is not Nothing, so callers get no open recordset back.
    ''' </summary>
    Private Function MapToModel(ByVal recordSet As DAORecordset, ByVal db As DAODatabase) As CodigoExclusao
        Dim parametro As Object = Nothing

        If Not recordSet Is Nothing Then
            If Not recordSet.EOF Then
                parametro = New CodigoExclusao(
                    recordSet("cdUnidadeGestora").Value,
                    recordSet("cdControleExclusao").Value,
                    recordSet("cdTipoExclusao").Value,
                    recordSet("idConsideraLimite").Value,
                    recordSet("tpLei").Value,
                    recordSet("nrArtigo").Value,
                    recordSet("dtMesInclusao").Value
                )
            End If

            recordSet.Close()

        End If

        Return parametro
    End Function

#Region "Liberacao de memoria"


    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
