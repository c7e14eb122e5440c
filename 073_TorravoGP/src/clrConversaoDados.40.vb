' Seeds a default schedule row (code 999, 'Sem Horário', shift 99) and the shift 99 'Geral' row,
' inserting each only when its lookup finds none, so repeated runs add no duplicates. Each step
' builds glbSQL, runs it through supCreateRecordset and reads the lookup result from glbSnapShot.
' A failed insert jumps to Erro and skips the remaining work.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modERROR
Imports System.Data.SqlClient
Imports GP.Comum.modComum


Partial Public Class clrConversaoDados
    Inherits SULibrary.SUControlador


#Region "Incluir Horário Padrão"
    Private Sub IncluiHorario999()
        glbSQL = "Select * from Horario where cdHorario = 999"
        ' The block runs only when the call returns -1 (True), because Not -1 is 0; a return of 0
        ' gives Not 0 = -1 and skips the whole routine.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpFastForward, glbPlataforma)) = 0 Then
            ' EOF right after the select means no schedule 999 exists yet.
            If glbSnapShot.EOF = True Then
                glbSQL = "Insert into Horario ("
                glbSQL = glbSQL & "CdHorario,"
                glbSQL = glbSQL & "dsHorario,"
                glbSQL = glbSQL & "CdTurno,"
                glbSQL = glbSQL & "HrEntrada,"
                glbSQL = glbSQL & "HrSaida,"
                glbSQL = glbSQL & "HrInicioIntervalo,"
                glbSQL = glbSQL & "HrFimIntervalo,"
                glbSQL = glbSQL & "nrHorasDiurnas,"
                glbSQL = glbSQL & "nrHorasNoturnas,"
                glbSQL = glbSQL & "nrHorasDiurnasExcede,"
                glbSQL = glbSQL & "nrHorasNoturnasExcede)"

                glbSQL = glbSQL & " values ("
                glbSQL = glbSQL & " 999,"
                glbSQL = glbSQL & " 'Sem Horário',"
                glbSQL = glbSQL & "99,"
                ' Entry, exit and break times are all written as zero.
                glbSQL = glbSQL & "0000,"
                glbSQL = glbSQL & "0000,"
                glbSQL = glbSQL & "0000,"
                glbSQL = glbSQL & "0000,"
                glbSQL = glbSQL & "0,"
                glbSQL = glbSQL & "0,"
                glbSQL = glbSQL & "0,"
                glbSQL = glbSQL & "0)"

                ' The insert uses the opposite test, so any result other than -1 is treated as
                ' failure.
                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpFastForwardOnly, glbPlataforma)) <> 0 Then
                    GoTo Erro
                End If

            End If
            ' The snapshot is closed before the shift lookup runs.
            glbSnapShot.Close()

            glbSQL = "select * from Turno where cdTurno = 99"
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpFastForward, glbPlataforma)) = 0 Then
                If glbSnapShot.EOF = True Then
                    glbSQL = "Insert into Turno (CdTurno,DsTurno)"
                    glbSQL = glbSQL & " values(99,'Geral')"
                    If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpFastForwardOnly, glbPlataforma)) <> 0 Then
                        GoTo Erro
                    End If
                End If
                glbSnapShot.Close()
            End If
        End If

' Both failures and normal completion end here, and nothing is reported either way.
Erro:
    End Sub
#End Region


End Class
