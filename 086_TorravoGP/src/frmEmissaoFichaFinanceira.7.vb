' Rolls the rows of a work table up from one level into the level numbered one below it. Rows are
' matched on year, calculation type, verba code and retification flag. For each row at the given
' level, TabelaWorkAcumula looks for a matching row one level down. If there is none, it inserts a
' copy with a short description taken from the Verba table; otherwise it adds the row's twelve
' monthly values onto the match. glbSQL, snpTabelaWork and the work database handles are shared
' with the rest of the form, and glbSQL is overwritten at every step. For totals to cascade, a
' level must be accumulated before the level numbered below it.
Imports System.Data.OleDb

Imports Microsoft.Win32

Imports Infragistics.Win.UltraWinGrid

Imports Torravo.GP.RN

Imports SUControls.UltraTorravo.GridManager

Imports SULibrary.modSULIB

Imports VBLibrary.DAO

Imports TipoRecordset = SULibrary.TipoRecordset

Partial Public Class frmEmissaoFichaFinanceira
    Inherits frmBase

    ''' <summary>
    ''' Adds every row at nivelAtual into level nivelAtual - 1; with nivelAtual = 0 the target level
    ''' is -1, since nothing here checks the range.
    ''' </summary>
    Private Sub TabelaWorkAcumula(ByVal nivelAtual As Int16)

        Dim rstAux As VBLibrary.DAORecordset

        ' Loads every row of the current level into the form-level snpTabelaWork, which drives the
        ' loop below.
        glbSQL = "SELECT * FROM " & locNomeTabelaWork
        glbSQL = glbSQL & " WHERE " & locNomeTabelaWork & ".nrnivel = " & nivelAtual


        ' If the source rows cannot be opened, the method leaves at once and the table is
        ' unchanged.
        If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, _
                        glbDatabaseWork, glbDataBaseWorkODBC, _
                        TipoRecordset.snpRSDynaset, _
                        SULibrary.modSUSQL.glbPlataforma, _
                        snpTabelaWork) Then

            Return
        End If

        ' Handles one source row per pass, so each row is added into the lower level exactly once.
        While Not snpTabelaWork.EOF

            'Buscando registro no nivel anterior
            glbSQL = "SELECT * FROM " & locNomeTabelaWork
            ' For nivelAtual = 3 this searches level 2, the level that receives the totals.
            glbSQL = glbSQL & " WHERE " & locNomeTabelaWork & ".nrNivel = " & nivelAtual - 1


            ' Ano, TipoCalculo and CdVerba are joined as unquoted literals, while InRetificacao is
            ' wrapped in double quotes with its inner quotes doubled by supDuplicaAspas.
            glbSQL = glbSQL & " AND   " & locNomeTabelaWork & ".Ano = " & snpTabelaWork("Ano").Value
            glbSQL = glbSQL & " AND   " & locNomeTabelaWork & ".TipoCalculo = " & snpTabelaWork("tipoCalculo").Value
            glbSQL = glbSQL & " AND   " & locNomeTabelaWork & ".CdVerba = " & snpTabelaWork("cdVerba").Value
            glbSQL = glbSQL & " AND   " & locNomeTabelaWork & ".InRetificacao = " & Chr(34) & supDuplicaAspas(snpTabelaWork("inRetificacao").Value) & Chr(34)

            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, _
                                        glbDatabaseWork, glbDataBaseWorkODBC, _
                                        TipoRecordset.snpRSDynaset, _
                                        SULibrary.modSUSQL.glbPlataforma, _
                                        rstAux) Then
                ' The outer recordset is closed before leaving, but rows already added into the
                ' lower level stay changed.
                snpTabelaWork.Close()
                Return
            End If

            ' No matching lower-level row, so a new one is built from this row's key and values.
            If rstAux.EOF Then

                glbSQL = "INSERT INTO " & locNomeTabelaWork & " ("
                glbSQL = glbSQL & "nrNivel, "
                glbSQL = glbSQL & "Ano, "
                glbSQL = glbSQL & "TipoCalculo, "
                glbSQL = glbSQL & "CdVerba, "
                glbSQL = glbSQL & "inRetificacao, "
                glbSQL = glbSQL & "tpCategoria, "
                glbSQL = glbSQL & "DsVerba, "
                glbSQL = glbSQL & "VlMensal01, "
                glbSQL = glbSQL & "VlMensal02, "
                glbSQL = glbSQL & "VlMensal03, "
                glbSQL = glbSQL & "VlMensal04, "
                glbSQL = glbSQL & "VlMensal05, "
                glbSQL = glbSQL & "VlMensal06, "
                glbSQL = glbSQL & "VlMensal07, "
                glbSQL = glbSQL & "VlMensal08, "
                glbSQL = glbSQL & "VlMensal09, "
                glbSQL = glbSQL & "VlMensal10, "
                glbSQL = glbSQL & "VlMensal11, "
                glbSQL = glbSQL & "VlMensal12) "
                glbSQL = glbSQL & "VALUES"
                ' The source was filtered on nivelAtual, so nrNivel - 1 equals nivelAtual - 1.
                glbSQL = glbSQL & " (" & snpTabelaWork("nrNivel").Value - 1
                glbSQL = glbSQL & ", " & snpTabelaWork("Ano").Value
                glbSQL = glbSQL & ", " & snpTabelaWork("tipoCalculo").Value
                glbSQL = glbSQL & ", " & snpTabelaWork("cdVerba").Value
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(snpTabelaWork("inRetificacao").Value) & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(snpTabelaWork("TpCategoria").Value) & Chr(34)
                ' The description is read from the Verba table's dsAbreviada column for this
                ' cdVerba, and Mid keeps at most its first 11 characters.
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid(BuscaDescricao("Verba", snpTabelaWork("cdVerba").Value, _
                                                                            "cdVerba", "dsAbreviada", ""), 1, 11)) & Chr(34)

                ' Each monthly value goes through supConverteNumeroFormatoAmericano before it is
                ' written as an unquoted numeric literal.
                glbSQL = glbSQL & ", " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpTabelaWork("VlMensal01").Value)
                glbSQL = glbSQL & ", " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpTabelaWork("VlMensal02").Value)
                glbSQL = glbSQL & ", " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpTabelaWork("VlMensal03").Value)
                glbSQL = glbSQL & ", " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpTabelaWork("VlMensal04").Value)
                glbSQL = glbSQL & ", " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpTabelaWork("VlMensal05").Value)
                glbSQL = glbSQL & ", " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpTabelaWork("VlMensal06").Value)
                glbSQL = glbSQL & ", " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpTabelaWork("VlMensal07").Value)
                glbSQL = glbSQL & ", " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpTabelaWork("VlMensal08").Value)
                glbSQL = glbSQL & ", " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpTabelaWork("VlMensal09").Value)
                glbSQL = glbSQL & ", " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpTabelaWork("VlMensal10").Value)
                glbSQL = glbSQL & ", " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpTabelaWork("VlMensal11").Value)
                glbSQL = glbSQL & ", " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpTabelaWork("VlMensal12").Value)
                glbSQL = glbSQL & ")"
            Else
                ' A match exists, so each month is added in place: a stored VlMensal01 of 100 plus
                ' a source value of 25 becomes 125.
                glbSQL = "UPDATE " & locNomeTabelaWork & " SET"
                glbSQL = glbSQL & "  VlMensal01= " & locNomeTabelaWork & ".VlMensal01 + " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpTabelaWork("VlMensal01").Value)
                glbSQL = glbSQL & " ,VlMensal02= " & locNomeTabelaWork & ".VlMensal02 + " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpTabelaWork("VlMensal02").Value)
                glbSQL = glbSQL & " ,VlMensal03= " & locNomeTabelaWork & ".VlMensal03 + " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpTabelaWork("VlMensal03").Value)
                glbSQL = glbSQL & " ,VlMensal04= " & locNomeTabelaWork & ".VlMensal04 + " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpTabelaWork("VlMensal04").Value)
                glbSQL = glbSQL & " ,VlMensal05= " & locNomeTabelaWork & ".VlMensal05 + " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpTabelaWork("VlMensal05").Value)
                glbSQL = glbSQL & " ,VlMensal06= " & locNomeTabelaWork & ".VlMensal06 + " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpTabelaWork("VlMensal06").Value)
                glbSQL = glbSQL & " ,VlMensal07= " & locNomeTabelaWork & ".VlMensal07 + " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpTabelaWork("VlMensal07").Value)
                glbSQL = glbSQL & " ,VlMensal08= " & locNomeTabelaWork & ".VlMensal08 + " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpTabelaWork("VlMensal08").Value)
                glbSQL = glbSQL & " ,VlMensal09= " & locNomeTabelaWork & ".VlMensal09 + " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpTabelaWork("VlMensal09").Value)
                glbSQL = glbSQL & " ,VlMensal10= " & locNomeTabelaWork & ".VlMensal10 + " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpTabelaWork("VlMensal10").Value)
                glbSQL = glbSQL & " ,VlMensal11= " & locNomeTabelaWork & ".VlMensal11 + " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpTabelaWork("VlMensal11").Value)
                glbSQL = glbSQL & " ,VlMensal12= " & locNomeTabelaWork & ".VlMensal12 + " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(snpTabelaWork("VlMensal12").Value)

                ' The WHERE clause repeats the key of the lookup, so only the row found above is
                ' changed, or every row if that key appears more than once at the lower level.
                glbSQL = glbSQL & " WHERE " & locNomeTabelaWork & ".nrNivel = " & snpTabelaWork("nrNivel").Value - 1
                glbSQL = glbSQL & " AND   " & locNomeTabelaWork & ".Ano = " & snpTabelaWork("Ano").Value
                glbSQL = glbSQL & " AND   " & locNomeTabelaWork & ".TipoCalculo = " & snpTabelaWork("tipoCalculo").Value
                glbSQL = glbSQL & " AND   " & locNomeTabelaWork & ".CdVerba = " & snpTabelaWork("cdVerba").Value
                glbSQL = glbSQL & " AND   " & locNomeTabelaWork & ".InRetificacao = " & Chr(34) & supDuplicaAspas(snpTabelaWork("inRetificacao").Value) & Chr(34)

            End If

            ' rstAux was used only to test whether the row exists, so it is closed before the
            ' write runs.
            rstAux.Close()

            ' The INSERT or UPDATE runs as an action statement that returns no rows; if it fails,
            ' the method returns and the remaining source rows are not accumulated.
            If Not SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, _
                        glbDatabaseWork, glbDataBaseWorkODBC, _
                        TipoRecordset.snpRSExec, _
                        SULibrary.modSUSQL.glbPlataforma) Then
                Return
            End If

            ' Advances only after the write succeeds, so each row's write completes before the
            ' next lookup.
            snpTabelaWork.MoveNext()

        End While

        ' Reached once every row of the level has been accumulated.
        snpTabelaWork.Close()

    End Sub

End Class
