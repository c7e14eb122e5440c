' Builds comma-separated lists of event codes from ICEvento for the exercise year and month held
' in locAnoExercicio and locMesExercicio, which must be set before either routine runs. The lists
' are kept in class fields rather than returned. Each list that is seeded here starts with "0,"
' and every code is appended with a trailing comma. The shared glbSQL and glbSnapShot are
' overwritten on each query.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports eSocialFila

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Imports GARMETIX.eSocial
Imports GARMETIX.eSocial.eExclusao
Imports GARMETIX.eSocial.TabelasApoio
Imports GARMETIX.eSocial.eRetornoFase1

Partial Public Class clsMovimentoContabil


    Private Sub SelecaoVerbasparaAtualizar()

        glbSQL = "Select cdEvento, cdEventoRetencao from ICEvento"
        glbSQL = glbSQL & " where cdEventoRetencao > 0 "
        glbSQL = glbSQL & " and cdEventoRetencao in (9111, 9999, 9222)"
        glbSQL = glbSQL & " and nrAnoExercicio = " & locAnoExercicio
        glbSQL = glbSQL & " and nrMesExercicio = " & locMesExercicio

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rssTipoInstantaneo, glbPlataforma) Then


            ' Example: event 101 with retention 9111 and event 205 with retention 9999 give
            ' "0,101,205,". Only 101 is appended to the 9111 list.
            locAtualizarVerbasRetencao = "0,"

            While Not glbSnapShot.EOF
                locAtualizarVerbasRetencao = locAtualizarVerbasRetencao & glbSnapShot("cdEvento").Value & ","

                If glbSnapShot("cdEventoRetencao").Value = 9111 _
                Or glbSnapShot("cdEventoRetencao").Value = 9222 Then
                    ' This list is not reset here, so codes are appended to whatever it already
                    ' holds.
                    locAtualizarVerbasRetencao9111 = locAtualizarVerbasRetencao9111 & glbSnapShot("cdEvento").Value & ","
                End If

                glbSnapShot.MoveNext()
            End While
            glbSnapShot.Close()

        End If

    End Sub

    Private Sub SelecionaVerbasparaRetencao()

        ' Both lists are reset to their "0," seed on each call.
        locVerbasRetencao = "0,"
        locRetencao9999_1_3 = "0,"

        glbSQL = "Select distinct(cdEventoRetencao) from ICEvento"
        glbSQL = glbSQL & " where cdEventoRetencao > 0"
        glbSQL = glbSQL & " and nrAnoExercicio = " & locAnoExercicio
        glbSQL = glbSQL & " and nrMesExercicio = " & locMesExercicio
        glbSQL = glbSQL & " ORDER BY cdEventoRetencao"


        ' The outer loop reads through snpWork because the inner query replaces glbSnapShot.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rssTipoInstantaneo, glbPlataforma, snpWork) Then
            While Not snpWork.EOF
                ' For each of 9999, 9111 and 9222 that is present, the inner query runs again. Its
                ' events can therefore appear up to three times.
                If snpWork("cdEventoRetencao").Value = 9999 Or snpWork("cdEventoRetencao").Value = 9111 Or snpWork("cdEventoRetencao").Value = 9222 Then
                    glbSQL = "Select distinct cdEvento from ICEvento"
                    glbSQL = glbSQL & " where cdTipoDespesa in(1,3)"
                    glbSQL = glbSQL & " and nrAnoExercicio = " & locAnoExercicio
                    glbSQL = glbSQL & " and nrMesExercicio = " & locMesExercicio
                    glbSQL = glbSQL & " and cdEventoRetencao <> 9000 "


                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rssTipoInstantaneo, glbPlataforma) Then

                        While Not glbSnapShot.EOF
                            locVerbasRetencao = locVerbasRetencao & glbSnapShot("cdEvento").Value & ","
                            locRetencao9999_1_3 = locRetencao9999_1_3 & glbSnapShot("cdEvento").Value & ","
                            glbSnapShot.MoveNext()
                        End While
                        glbSnapShot.Close()


                    End If
                Else
                    ' Other codes add the retention code itself. Example: codes 9111 and 9500,
                    ' with inner events 10 and 20, give "0,10,20,9500,".
                    locVerbasRetencao = locVerbasRetencao & snpWork("cdEventoRetencao").Value & ","

                End If
                snpWork.MoveNext()
            End While
            snpWork.Close()
        End If


    End Sub

End Class
