' Reads, inserts, updates and deletes rows of the ComplementoHistorico table, whose rows are keyed
' by management unit code plus complement number. Each SQL statement is built as text and run
' through modSUSQL, always with the argument 512 and the database the caller passes in.
' ObterComplemento fills a recordset and hands it to MapToModel to build the domain object.
' ExisteComplemento reuses that lookup. The write methods return the Boolean from supExecutaSQL
' unchanged.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary

Public Class ComplementoHistoricoDAO
    Implements IComplementoHistoricoDAO
    ''' <summary>
    ''' There is nothing to release, so Dispose only tells the garbage collector to skip
    ''' finalization.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)

    End Sub
#Region "     Métodos Privados DAO Privados"
    ''' <summary>
    ''' Only the current, first row is mapped. It returns Nothing when the recordset is Nothing or
    ''' empty, and it closes the recordset only after a row has been mapped.
    ''' </summary>
    Private Function MapToModel(ByVal parRecordSet As DAORecordset) As ComplementoHistorico
        If parRecordSet IsNot Nothing Then
            If parRecordSet.EOF = False Then
                ' The CShort, CInt and CStr conversions fix each column's type to match the
                ' constructor, so a column whose value does not convert raises an exception here.
                Dim resultado As ComplementoHistorico = New ComplementoHistorico(CShort(parRecordSet("cdUnidadeGestora").Value),
                                                                               CInt(parRecordSet("nrComplHistorico").Value),
                                                                               CStr(parRecordSet("dsComplHistorico").Value))
                parRecordSet.Close()
                Return resultado
            End If
        End If
        Return Nothing
    End Function
#End Region

    Function ObterComplemento(ByVal parcdUnidadeGestora As Short, ByVal parnrComplemento As Integer, ByVal parDataBase As DAODatabase) As ComplementoHistorico Implements IComplementoHistoricoDAO.ObterComplemento
        Dim resultadoDAO As DAORecordset = Nothing
        ' The key values are turned into numeric literals with CStr. For example, unit 3 and
        ' complement 15 give WHERE cdUnidadeGestora = 3 AND nrComplHistorico = 15.
        modSUSQL.supConsultaSQL("SELECT cdUnidadeGestora, nrComplHistorico, dsComplHistorico" &
                     "  FROM ComplementoHistorico" & " WHERE cdUnidadeGestora = " & CStr(parcdUnidadeGestora) & "   AND nrComplHistorico = " & CStr(parnrComplemento), 512, parDataBase, resultadoDAO)

        Return MapToModel(resultadoDAO)
    End Function

    Function ExisteComplemento(ByVal parcdUnidadeGestora As Short, ByVal parnrComplemento As Integer, ByVal parDataBase As DAODatabase) As Boolean Implements IComplementoHistoricoDAO.ExisteComplemento
        ' Existence is decided by running the full lookup and testing whether a mapped object came
        ' back, so an empty result gives False.
        Return ObterComplemento(parcdUnidadeGestora, parnrComplemento, parDataBase) IsNot Nothing
    End Function

    Function Adicionar(ByVal parComplemento As ComplementoHistorico, ByVal parDataBaseMovto As DAODatabase) As Boolean Implements IComplementoHistoricoDAO.Adicionar
        Return modSUSQL.supExecutaSQL("INSERT INTO ComplementoHistorico (" &
                                      " cdUnidadeGestora , " &
                                      " nrComplHistorico , " &
                                      " dsComplHistorico " &
                             ") VALUES (" &
                                  CStr(parComplemento.CdUnidadeGestora) & " , " &
                                  CStr(parComplemento.NrComplHistorico) & " , " &
                                      fugAjustaConsultaSQLComString(parComplemento.DsComplHistorico) &
                                  ")", 512, parDataBaseMovto)
    End Function

    ''' <summary>
    ''' Only the description is rewritten. The unit code and complement number in parComplemento
    ''' select the row, so they cannot be changed through this method.
    ''' </summary>
    Function Atualizar(ByVal parComplemento As ComplementoHistorico, ByVal parDataBaseMovto As DAODatabase) As Boolean Implements IComplementoHistoricoDAO.Atualizar
        Return modSUSQL.supExecutaSQL("UPDATE ComplementoHistorico" & " SET" &
                                      " dsComplHistorico = " & fugAjustaConsultaSQLComString(parComplemento.DsComplHistorico) &
                            " WHERE cdUnidadeGestora = " & CStr(parComplemento.CdUnidadeGestora) &
                                "   AND nrComplHistorico = " & CStr(parComplemento.NrComplHistorico) _
                               , 512, parDataBaseMovto)

    End Function

    Function Remover(ByVal parcdUnidadeGestora As Short, ByVal parnrComplemento As Integer, ByVal parDataBaseMovto As DAODatabase) As Boolean Implements IComplementoHistoricoDAO.Remover
        ' The text is concatenated starting from an AutoStringBuilder made from an empty string,
        ' then converted back with CStr. The interpolated Short and Integer keys appear as plain
        ' digits.
        Return modSUSQL.supExecutaSQL(CStr(CType("", AutoStringBuilder) & " DELETE FROM ComplementoHistorico" &
                            $" WHERE cdUnidadeGestora = {parcdUnidadeGestora}" &
                            $" AND nrComplHistorico = {parnrComplemento}") _
                               , 512, parDataBaseMovto)

    End Function
End Class
