' Maps a pay item between its origin and destination codes for an employment-bond code, and opens
' a filter database connection held in a shared global. The mapping lookup builds its SQL in the
' shared glbSQL and reads through the company database globals, so those must be set up before it
' is called. Abre_DataBaseFilter reuses the company ODBC connect string, so that connection must
' already exist.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports GP.Enumerados
Imports GP.modAtualizacao
Imports VBLibrary.DAOEnums
Imports VBLibrary.modVBSQL

Partial Public Class clrAtualizacaoRotinas
    Inherits SULibrary.SUControlador

#Region " Métodos Privados "

    ''' <summary>
    ''' With PRetorno "O" the query matches the destination column and returns the origin code; any
    ''' other value matches the origin and returns the destination. The result is 0 when no row is
    ''' found or a query cannot be opened.
    ''' </summary>
    Private Function VerificaVinculoVerba(ByVal PVinculo As Short, ByVal PVerba As Short, ByVal PRetorno As String) As Short
        Dim DBAux As VBLibrary.DAORecordset
        Dim career As Short = 0

        glbSQL = "Select cdVerbaOrigem, cdVerbadestino from VinculoEmpregaticioVerba"
        glbSQL = glbSQL & " where cdVinculoEmpregaticio =" & PVinculo
        If PRetorno = "O" Then
            glbSQL = glbSQL & " and cdVerbaDestino =" & PVerba
        Else
            glbSQL = glbSQL & " and cdVerbaOrigem =" & PVerba
        End If
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, DBAux) = True Then
            ' When no row exists for this bond, the search is repeated against rows stored under
            ' bond code 0 as a fallback.
            If DBAux.EOF Then
                DBAux.Close()
                glbSQL = "Select cdVerbaOrigem, cdVerbaDestino from VinculoEmpregaticioVerba"
                glbSQL = glbSQL & " where cdVinculoEmpregaticio = 0"
                If PRetorno = "O" Then
                    glbSQL = glbSQL & " and cdVerbaDestino =" & PVerba
                Else
                    glbSQL = glbSQL & " and cdVerbaOrigem =" & PVerba
                End If
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, DBAux) <> True Then
                    Return (career)
                End If
                If DBAux.EOF = False Then
                    If PRetorno = "O" Then
                        career = DBAux.Item("cdverbaOrigem").Value
                    Else
                        career = DBAux.Item("cdverbaDestino").Value
                    End If
                End If
            Else
                ' If several rows match, only the first one is read.
                If PRetorno = "O" Then
                    career = DBAux.Item("cdverbaOrigem").Value
                Else
                    career = DBAux.Item("cdverbaDestino").Value
                End If
            End If

            DBAux.Close()
        End If

        Return (career)
    End Function

#End Region
#Region " Métodos Públicos "

    Public Sub Abre_DataBaseFilter()
        Try
            glbDataBaseFilter = VBLibrary.VB6Methods.DBEngine6.OpenDatabase("", DriverPromptEnum.VB6DriverNoPrompt, True, glbDatabaseEmpresaODBC.Connect)
            ' In DAO a QueryTimeout of 0 turns the timeout off, so queries on this connection are
            ' never cut short.
            glbDataBaseFilter.QueryTimeout = 0
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region
End Class
