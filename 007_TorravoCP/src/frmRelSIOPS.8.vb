' Loads the next fiscal year's budget figures into the report's temporary table, reading them from
' that year's own database. The year's database directory is looked up, the connection string is
' rewritten to point at it, and the flags choose one of four queries. Each row then either adds to
' the other-deductions total held in a form field or becomes one INSERT into the temporary table.
' All of this runs inside a transaction under a multi-user lock. The Saida label commits it and
' restores the current ODBC database on both normal and early exits, while an exception rolls it
' back.
Option Compare Text
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dados.Publico
Partial Public Class frmRelSIOPS
    Inherits SUControls.SUForm

    Private Function subCarregaTabelaTempProximo(Optional ByVal parDespesa As Boolean = False, _
          Optional ByVal parSubfuncao As Boolean = False, Optional parSubfuncaoAgrup9 As Boolean = False) As Boolean

        Dim rsQuaExe As DAORecordset
        Dim dbCorrente As DAODatabase
        Dim dbProximo As DAODatabase

        Try

            Dim fExercicio As Short
            Dim fTransAberta As Boolean
            Dim boolOutrasDeducoes As Boolean

            boolOutrasDeducoes = False

            ' The target year is always the current exercise plus one; nothing is loaded unless
            ' funExercicioAprovado reports that year as approved (returns 1), otherwise the
            ' function still returns True.
            fExercicio = glbExercicio + 1

            ' Starts as False so that every GoTo Saida path, which skips the assignment near the
            ' end, reports failure.
            subCarregaTabelaTempProximo = False

            If funExercicioAprovado(fExercicio) = 1 Then

                glbSQL = "SELECT dsDiretorio FROM DiretorioBases " & _
                    " WHERE dtExercicio = " & CStr(glbExercicio + 1)
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, _
                                      glbDataBasePAODBC, TipoRecordset.dbOpenSnapshot, _
                                      glbPlataforma, rsQuaExe) Then
                    GoTo Saida
                End If

                ' With no directory row for the next year, the recordset is closed and the
                ' function returns True without loading anything.
                If Not rsQuaExe.EOF Then

                    Dim gdiretorio As String = CStr(rsQuaExe("dsDiretorio").Value)


                    rsQuaExe.Close()

                    ' Keeps the current database reference before supAbreBancoDadosODBC is called;
                    ' Saida puts it back into glbDataBaseODBC.
                    dbCorrente = glbDataBaseODBC

                    If supAbreBancoDadosODBC(gdiretorio & "\" & "CPODBC.INI", "ODBC32") = False Then
                        GoTo Saida
                    End If

                    ' For year YYYY with last two digits yy, every "yy_CPC" in the connection
                    ' string becomes "yy_CPEYYYY", so the same server is reached under the next
                    ' year's database name.
                    dbProximo = glbWorkSpace.OpenDatabase("", DAOEnums.DriverPromptEnum.dbDriverNoPrompt, False, _
                            Replace(glbDataBaseODBC.Connect, Strings.Right(CStr(fExercicio), 2) & "_CPC", _
                            Strings.Right(CStr(fExercicio), 2) & "_CPE" & CStr(fExercicio)))

                    sugBeginTrans()
                    SugBloqueiaAcessoMultiUsuario()
                    fTransAberta = True

                    ' Branch order matters: parDespesa wins over the other flags.
                    ' parSubfuncaoAgrup9 alone uses query 8, together with parSubfuncao it uses
                    ' query 7 (other deductions), parDespesa uses query 6 with parSubfuncaoAgrup9
                    ' passed on, and anything else uses query 9.
                    If Not parDespesa And Not parSubfuncao And parSubfuncaoAgrup9 Then
                        If Not supCreateRecordset(fugRetornaSQL(8, False), 0, Nothing, _
                                              dbProximo, TipoRecordset.dbOpenSnapshot, _
                                              glbPlataforma, rsQuaExe) Then
                            GoTo Saida
                        End If
                    ElseIf Not parDespesa And parSubfuncao And parSubfuncaoAgrup9 Then
                        'Busca outras deduções
                        If Not supCreateRecordset(fugRetornaSQL(7, False), 0, Nothing, _
                                              dbProximo, TipoRecordset.dbOpenSnapshot, _
                                              glbPlataforma, rsQuaExe) Then
                            GoTo Saida
                        End If

                        boolOutrasDeducoes = True
                    ElseIf parDespesa Then
                        If Not supCreateRecordset(fugRetornaSQL(6, parSubfuncaoAgrup9), 0, Nothing, _
                                              dbProximo, TipoRecordset.dbOpenSnapshot, _
                                              glbPlataforma, rsQuaExe) Then
                            GoTo Saida
                        End If
                    Else
                        If Not supCreateRecordset(fugRetornaSQL(9, False), 0, Nothing, _
                                              dbProximo, TipoRecordset.dbOpenSnapshot, _
                                              glbPlataforma, rsQuaExe) Then
                            GoTo Saida
                        End If
                    End If


                    Do While Not rsQuaExe.EOF

                        If boolOutrasDeducoes Then
                            ' Other-deductions rows are only summed, Null counted as 0, and never
                            ' inserted, so locGerouReceitaOrcada is not set on this path.
                            locOutrasDedPrev += If(IsNull(rsQuaExe!OutrasDeducoesPrevistas.Value), 0, rsQuaExe!OutrasDeducoesPrevistas.Value)
                        Else

                            glbSQL = " INSERT INTO " & glfNomeTabTemp & " ("
                            ' The column list and the VALUES list below are built by the same
                            ' parSubfuncao test, keeping their order aligned: either eight
                            ' category levels plus the formatted number, or just the subfunction
                            ' code.
                            If Not parSubfuncao Then
                                glbSQL = glbSQL & "cdCategoriaNivel1 ,"
                                glbSQL = glbSQL & "cdCategoriaNivel2 ,"
                                glbSQL = glbSQL & "cdCategoriaNivel3 ,"
                                glbSQL = glbSQL & "cdCategoriaNivel4 ,"
                                glbSQL = glbSQL & "cdCategoriaNivel5 ,"
                                glbSQL = glbSQL & "cdCategoriaNivel6 ,"
                                glbSQL = glbSQL & "cdCategoriaNivel7 ,"
                                glbSQL = glbSQL & "cdCategoriaNivel8 ,"
                                glbSQL = glbSQL & "nrCatEconomicaFormatada , "
                            Else
                                glbSQL = glbSQL & "cdSubFuncao,"
                            End If
                            glbSQL = glbSQL & "vlInicial,  "
                            glbSQL = glbSQL & "cdnaturezareceita  "
                            glbSQL = glbSQL & ")VALUES("
                            If Not parSubfuncao Then
                                glbSQL = glbSQL & rsQuaExe!Nivel1.Value
                                glbSQL &= "," & rsQuaExe!Nivel2.Value
                                glbSQL &= "," & rsQuaExe!Nivel3.Value
                                glbSQL &= "," & rsQuaExe!Nivel4.Value
                                glbSQL &= "," & rsQuaExe!Nivel5.Value
                                glbSQL &= "," & rsQuaExe!Nivel6.Value
                                glbSQL &= "," & rsQuaExe!Nivel7.Value
                                glbSQL &= "," & rsQuaExe!Nivel8.Value
                                ' The formatted category number is filled from Nivel1, quoted as a
                                ' text literal with embedded quotes doubled.
                                glbSQL = glbSQL & ", """ & supDuplicaAspas(rsQuaExe!Nivel1.Value) & """"
                            Else
                                glbSQL = glbSQL & rsQuaExe!cdSubFuncao.Value
                            End If

                            If Not parDespesa And Not parSubfuncao And parSubfuncaoAgrup9 Then
                                ' In the query-8 case the initial value comes from
                                ' FundebReceitaPrevista instead of vlInicial; Null becomes 0, and
                                ' the number is written in American format so the SQL uses a
                                ' decimal point.
                                glbSQL &= "," & supConverteNumeroFormatoAmericano(If(IsNull(rsQuaExe!FundebReceitaPrevista.Value), 0, rsQuaExe!FundebReceitaPrevista.Value))
                            Else
                                glbSQL &= "," & supConverteNumeroFormatoAmericano(If(IsNull(rsQuaExe!vlInicial.Value), 0, rsQuaExe!vlInicial.Value))
                            End If

                            ' Revenue rows carry their nature-of-revenue code, while expense rows
                            ' get an empty string.
                            If Not parDespesa Then
                                glbSQL = glbSQL & ", """ & supDuplicaAspas(rsQuaExe!cdNaturezaReceita.Value) & """"
                            Else
                                glbSQL = glbSQL & ",'' "
                            End If
                            glbSQL = glbSQL & ")"
                            ' Runs the INSERT against the movement database; a failure jumps to
                            ' Saida, where rows already inserted are still committed and the
                            ' function returns False.
                            If Not supCreateRecordset(glbSQL, 2048, glbDatabaseMvto, _
                                                  glbDatabaseMvtoODBC, TIPO_DBRECORDSET_VOLTAFRENTE, _
                                                  glbPlataforma) Then
                                GoTo Saida
                            End If
                            locGerouReceitaOrcada = True
                        End If

                        rsQuaExe.MoveNext()

                    Loop

                    rsQuaExe.Close()
                    dbProximo.Close()

                Else

                    rsQuaExe.Close()

                End If

            End If

            subCarregaTabelaTempProximo = True

Saida:
            ' Commits whenever the transaction was opened, both after a full load and after a GoTo
            ' exit.
            If fTransAberta Then
                fTransAberta = False
                sugCommitTrans()
            End If

            If Not dbCorrente Is Nothing Then
                glbDataBaseODBC = dbCorrente
            End If


            dbCorrente = Nothing
            dbProximo = Nothing
            rsQuaExe = Nothing

        Catch ex As Exception
            ' Any exception undoes the inserts made so far and makes the function return False.
            Call sugRollback()
            subCarregaTabelaTempProximo = False
        End Try

    End Function

End Class
