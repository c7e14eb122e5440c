' Adds one source row's monthly amounts into shared per-month totals, using a stored adjustment
' for a month whenever one exists. The method builds one query on the DirfAcerto table keyed by
' the row's cdMatricula, sqContrato, cdTopico and cdSubTopico plus the shared glfAnoBase, then
' runs it once per month with the month number filled in. The row's cdTipoRegistro chooses which
' shared array receives the values. glfAnoBase, snpAcerto and the glfVl arrays are class-level
' state read and updated here, and every array must accept index 13.
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms

Imports SULibrary.UI
Imports VBLibrary
Imports SULibrary
Imports GP.Comum
Imports SUControls

Partial Public Class clrGeracaoDirf
    Inherits SUControlador

    ''' <summary>
    ''' Nothing is reset, so calling this for several rows sums their contributions into the same
    ''' arrays.
    ''' </summary>
    Public Sub ApuraValoresContinuacao_1_2010EmDiante(ByVal PsnpW2 As DAORecordset)
        Dim lintlAux As Short

        Dim lstrSelectAcerto As String

        ' The template leaves {0} for the month so one text serves every iteration; String.Format
        ' fills it in, so month 4 becomes cdMes = 4. Key values are spliced in unquoted, as
        ' numbers.
        lstrSelectAcerto = "SELECT vlDirfAcerto FROM DirfAcerto "
        lstrSelectAcerto = lstrSelectAcerto & " Where ((DirfAcerto.cdMatricula = " & PsnpW2("cdMatricula").Value
        lstrSelectAcerto = lstrSelectAcerto & "   and DirfAcerto.sqContrato = " & PsnpW2("sqContrato").Value & ")"
        lstrSelectAcerto = lstrSelectAcerto & "   and (DirfAcerto.dtAnoBase = " & glfAnoBase
        lstrSelectAcerto = lstrSelectAcerto & "   and  DirfAcerto.cdMes = {0}"
        lstrSelectAcerto = lstrSelectAcerto & "   and  DirfAcerto.cdTopico = " & PsnpW2("cdTopico").Value
        lstrSelectAcerto = lstrSelectAcerto & "   and  DirfAcerto.cdSubTopico = " & PsnpW2("cdSubTopico").Value & "))"

        With PsnpW2
            ' Only the listed codes are handled. Any other code falls through every Case, and the
            ' method adds nothing.
            Select Case PsnpW2("cdTipoRegistro").Value
                Case "RTPO"
                    For lintlAux = 1 To 12
                        ' A failed query ends the whole method. Months already processed stay
                        ' added, and later months are skipped.
                        If Not supCreateRecordset(String.Format(lstrSelectAcerto, lintlAux), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        ' When an adjustment exists, its value is used in place of the row's own
                        ' month figure, not added to it. Only the first adjustment row is read
                        ' here.
                        If Not snpAcerto.EOF Then
                            ' Topics above 3 fold every month into slot 13 instead of the month's
                            ' own slot. For example, topic 5 in month 2 adds to
                            ' glfVlPrevOficial(13), while topic 2 adds to glfVlPrevOficial(2).
                            If PsnpW2("cdTopico").Value > 3 Then
                                glfVlPrevOficial(13) += snpAcerto("vlDirfAcerto").Value
                            Else
                                glfVlPrevOficial(lintlAux) += snpAcerto("vlDirfAcerto").Value
                            End If
                        Else
                            If PsnpW2("cdTopico").Value > 3 Then
                                ' Month columns start at field index 7, hence the offset of 6:
                                ' month 1 reads index 7 and month 12 reads index 18.
                                glfVlPrevOficial(13) += .Fields(lintlAux + 6).Value
                            Else
                                glfVlPrevOficial(lintlAux) += .Fields(lintlAux + 6).Value
                            End If
                        End If
                        ' snpAcerto is reopened on every iteration, so it is closed before the
                        ' next month's query.
                        snpAcerto.Close()
                    Next
                ' Same rules as the previous case, feeding glfVlPrevFAPI instead.
                Case "RTPP"
                    For lintlAux = 1 To 12
                        If Not supCreateRecordset(String.Format(lstrSelectAcerto, lintlAux), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        If Not snpAcerto.EOF Then
                            If PsnpW2("cdTopico").Value > 3 Then
                                glfVlPrevFAPI(13) += snpAcerto("vlDirfAcerto").Value
                            Else
                                glfVlPrevFAPI(lintlAux) += snpAcerto("vlDirfAcerto").Value
                            End If
                        Else
                            If PsnpW2("cdTopico").Value > 3 Then
                                glfVlPrevFAPI(13) += .Fields(lintlAux + 6).Value
                            Else
                                glfVlPrevFAPI(lintlAux) += .Fields(lintlAux + 6).Value
                            End If
                        End If
                        snpAcerto.Close()
                    Next
                Case "RTPA"
                    ' This case also visits month 13, reading field 19 when no adjustment exists.
                    ' As a result, glfVlPensao(13) collects both month-13 values and all values
                    ' for topics above 3.
                    For lintlAux = 1 To 13
                        If Not supCreateRecordset(String.Format(lstrSelectAcerto, lintlAux), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        If Not snpAcerto.EOF Then
                            ' Unlike the other cases, every adjustment row for the month is
                            ' summed, not just the first. Any row found sets
                            ' glfTemAlgumAcertoPensao, which this method never clears.
                            Do While Not snpAcerto.EOF
                                If PsnpW2("cdTopico").Value > 3 Then
                                    glfVlPensao(13) += snpAcerto("vlDirfAcerto").Value

                                    glfTemAlgumAcertoPensao = True 'joga a flag para inclusão da secção da parte beneficiária
                                Else
                                    glfVlPensao(lintlAux) += snpAcerto("vlDirfAcerto").Value
                                    glfTemAlgumAcertoPensao = True 'joga a flag para inclusão da secção da parte beneficiária
                                End If

                                snpAcerto.MoveNext()
                            Loop
                        Else
                            If PsnpW2("cdTopico").Value > 3 Then
                                glfVlPensao(13) += .Fields(lintlAux + 6).Value
                            Else
                                glfVlPensao(lintlAux) += .Fields(lintlAux + 6).Value
                            End If
                        End If
                        snpAcerto.Close()
                    Next
                Case "RTDP"
                    For lintlAux = 1 To 12
                        If Not supCreateRecordset(String.Format(lstrSelectAcerto, lintlAux), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        If Not snpAcerto.EOF Then
                            If PsnpW2("cdTopico").Value > 3 Then
                                glfVlDependentes(13) += snpAcerto("vlDirfAcerto").Value
                            Else
                                glfVlDependentes(lintlAux) += snpAcerto("vlDirfAcerto").Value
                            End If
                        Else
                            If PsnpW2("cdTopico").Value > 3 Then
                                ' Without an adjustment, this case keeps the larger of the stored
                                ' total and the row's value instead of adding. With 2 stored, a
                                ' field of 3 raises it to 3, while a field of 1 leaves 2. An
                                ' adjustment, by contrast, is still added.
                                If .Fields(lintlAux + 6).Value > glfVlDependentes(13) Then
                                    glfVlDependentes(13) = .Fields(lintlAux + 6).Value
                                End If
                            Else
                                If .Fields(lintlAux + 6).Value > glfVlDependentes(lintlAux) Then
                                    glfVlDependentes(lintlAux) = .Fields(lintlAux + 6).Value
                                End If
                            End If
                        End If
                        snpAcerto.Close()
                    Next
                ' The ES cases ignore the topic and always write to the month's own slot, so their
                ' slot 13 is never touched.
                Case "ESPO"
                    For lintlAux = 1 To 12
                        If Not supCreateRecordset(String.Format(lstrSelectAcerto, lintlAux), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        If Not snpAcerto.EOF Then
                            glfVlESPO(lintlAux) += snpAcerto("vlDirfAcerto").Value
                        Else
                            glfVlESPO(lintlAux) += .Fields(lintlAux + 6).Value 'usando o campo sem correção
                        End If

                        snpAcerto.Close()
                    Next
                Case "ESPP"
                    For lintlAux = 1 To 12
                        If Not supCreateRecordset(String.Format(lstrSelectAcerto, lintlAux), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        If Not snpAcerto.EOF Then
                            glfVlESPP(lintlAux) += snpAcerto("vlDirfAcerto").Value
                        Else
                            glfVlESPP(lintlAux) += .Fields(lintlAux + 6).Value 'usando o campo sem correção
                        End If

                        snpAcerto.Close()
                    Next

                Case "ESPA"
                    For lintlAux = 1 To 12
                        If Not supCreateRecordset(String.Format(lstrSelectAcerto, lintlAux), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpAcerto) Then
                            Exit Sub
                        End If

                        If Not snpAcerto.EOF Then
                            glfVlESPA(lintlAux) += snpAcerto("vlDirfAcerto").Value
                        Else
                            glfVlESPA(lintlAux) += .Fields(lintlAux + 6).Value 'usando o campo sem correção
                        End If

                        snpAcerto.Close()
                    Next
                Case "ESDP"
                    For lintlAux = 1 To 12
                        If Not supCreateRecordset(String.Format(lstrSelectAcerto, lintlAux), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpAcerto) Then
                            ' A failed query here leaves only the loop, not the method. Since
                            ' nothing follows the Select, the outcome matches the Exit Sub used in
                            ' the other cases.
                            Exit For
                        End If

                        If Not snpAcerto.EOF Then
                            glfVlESDP(lintlAux) += snpAcerto("vlDirfAcerto").Value
                        Else
                            glfVlESDP(lintlAux) += .Fields(lintlAux + 6).Value 'usando o campo sem correção
                        End If

                        snpAcerto.Close()
                    Next
            End Select
        End With
    End Sub

End Class
