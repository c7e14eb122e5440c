' Rebuilds the revenue rows of the RelGastosEducacao table for the current exercise (glbExercicio)
' as part of the frmAtualizacaoTabelasLRF form. Each load checks for existing rows and, when
' locidmsg is 1, asks the user before they are wiped. It then opens a transaction, deletes the
' levels it owns, reads the revenue records and classifies each one into an idNivel value. For
' each unidade gestora and receita it inserts a zero-valued placeholder row. ObterSQLReceita
' supplies the revenue query for the general education load, while the Fundeb load builds its own;
' both share glbSQL, glbSnapShot, snpTabela, ProgressBar and locidOk, which is set to 1 at the
' start and cleared only at the end of a completed load.
Imports System.Text
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.RF.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports SULibrary


Partial Public Class frmAtualizacaoTabelasLRF
    Inherits SUControls.SUForm

#Region "Gastos com Educacao"

    ''' <summary>
    ''' Returns the revenue query used by subGastosComEducacaoReceita2018: a UNION ALL of revenues
    ''' with a valid fonte/destinação relationship and revenues for which the NOT EXISTS test finds
    ''' none, each row carrying cdUnidadeGestora, cdReceita, natureza and a CODIGO_FONTE_DESTINACAO
    ''' string.
    ''' </summary>
    Private Function ObterSQLReceita() As String

        ' Relationships are matched on the last day of the exercise, so for glbExercicio 2023 only
        ' links valid on 31/12/2023 count. ToSqlComData renders this date into the SQL text.
        Dim prmDtInicio As New Date(glbExercicio, 12, 31)

        Dim sqlReceita As String

        Dim StringBuilder As New StringBuilder()

        StringBuilder.Append(" SELECT DR.cdUnidadeGestora, DR.cdReceita,")
        StringBuilder.Append(" DR.idNaturezaReceita, DR.cdNaturezaReceita,")
        ' An unmatched left join leaves the code NULL, and COALESCE turns it into '0.000', the
        ' same value the second branch emits.
        StringBuilder.Append(" COALESCE(CODIGO_FONTE_DESTINACAO,'0.000') AS CODIGO_FONTE_DESTINACAO")
        StringBuilder.Append("  FROM DATAVIEW_RECEITA DR")
        StringBuilder.Append("  INNER JOIN DATAVIEW_Fonte_Destinacao_Relacionada FDR")
        StringBuilder.Append("    ON FDR.CD_FONTE_RECURSO_SISTEMA = DR.cdFonteRecurso")
        ' The PPA database name is composed at run time from glbPrefixoPPA followed by "PPA", so
        ' the query crosses into that database.
        StringBuilder.Append("  LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao CA ")
        StringBuilder.Append("    ON CA.idCodigoAplicacao = DR.cdAplicacao")
        StringBuilder.Append("   AND FDR.CD_APLICACAO = CA.cdAplicacao ")
        StringBuilder.Append(" WHERE idContaRedutora = 1")

        ' A relationship row passes either when the application code joined to a
        ' PPACodigoAplicacao row or when its CD_APLICACAO is -1, which is accepted without any
        ' join match.
        StringBuilder.Append("   AND (CA.idCodigoAplicacao IS NOT NULL OR FDR.CD_APLICACAO = -1) ")
        StringBuilder.Append("   AND " & prmDtInicio.ToSqlComData & " BETWEEN FDR.DATA_INICIO_RELACIONAMENTO AND FDR.DATA_FINAL_RELACIONAMENTO ")
        StringBuilder.Append("   AND " & prmDtInicio.ToSqlComData & " BETWEEN FDR.DATA_INICIO_FONTE_DESTINACAO AND FDR.DATA_FINAL_FONTE_DESTINACAO ")
        StringBuilder.Append("   AND FDR.BASE_ORIGEM = 'N' AND FDR.ATIVADA = 'S' ")
        ' Only relationships whose ID_FONTE_DESTINACAO_ORIGEM is 2 are used; the literal is
        ' concatenated into the text.
        StringBuilder.Append("   AND FDR.ID_FONTE_DESTINACAO_ORIGEM = " & 2)

        StringBuilder.Append(" UNION ALL ")

        ' Second branch: revenues for which the subquery below returns nothing get the fixed code
        ' '0.000', so they still reach the classifier.
        StringBuilder.Append(" SELECT DR.cdUnidadeGestora, DR.cdReceita,")
        StringBuilder.Append(" DR.idNaturezaReceita, DR.cdNaturezaReceita,")
        StringBuilder.Append(" '0.000' AS CODIGO_FONTE_DESTINACAO")
        StringBuilder.Append("  FROM DATAVIEW_RECEITA DR")
        ' The subquery repeats the first branch's date, status, origin and application filters so
        ' both branches judge relationships by the same rules.
        StringBuilder.Append("  WHERE NOT EXISTS (SELECT 1 FROM DATAVIEW_Fonte_Destinacao_Relacionada FDR")
        StringBuilder.Append("  LEFT JOIN " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao CA ")
        StringBuilder.Append("    ON CA.idCodigoAplicacao = DR.cdAplicacao")
        StringBuilder.Append("   AND FDR.CD_APLICACAO = CA.cdAplicacao ")
        StringBuilder.Append("   AND FDR.CD_FONTE_RECURSO_SISTEMA = DR.cdFonteRecurso ")
        StringBuilder.Append(" WHERE " & prmDtInicio.ToSqlComData & " BETWEEN FDR.DATA_INICIO_RELACIONAMENTO AND FDR.DATA_FINAL_RELACIONAMENTO ")
        StringBuilder.Append("   AND " & prmDtInicio.ToSqlComData & " BETWEEN FDR.DATA_INICIO_FONTE_DESTINACAO AND FDR.DATA_FINAL_FONTE_DESTINACAO ")
        StringBuilder.Append("   AND (CA.idCodigoAplicacao IS NOT NULL OR FDR.CD_APLICACAO = -1) ")
        StringBuilder.Append("   AND FDR.BASE_ORIGEM = 'N' AND FDR.ATIVADA = 'S' ")
        ' The closing parenthesis ends the NOT EXISTS, so the following idContaRedutora test
        ' applies to the outer DATAVIEW_RECEITA row.
        StringBuilder.Append("   AND FDR.ID_FONTE_DESTINACAO_ORIGEM = " & 2 & ")")

        StringBuilder.Append("   AND idContaRedutora = 1")

        sqlReceita = StringBuilder.ToString

        ObterSQLReceita = sqlReceita


    End Function

    ''' <summary>
    ''' Reloads idTipo 1 education revenues. Each revenue from ObterSQLReceita is classified through
    ''' clsGastosEnsino into idNivel 2–16 and inserted once per unidade gestora and receita, all
    ''' inside one transaction.
    ''' </summary>
    Sub subGastosComEducacaoReceita2018()

        Dim snpReceita As VBLibrary.DAORecordset

        Dim locidUsuario As Int16

        Dim locTotalRegistro As Decimal

        Dim loctipoEnsino As Short

        Dim lcCargaService As ReceitaSRV = New ReceitaSRV()

        locidOk = 1


        ' Existing rows at levels 1 or 2 trigger the overwrite prompt; the result is kept in
        ' snpTabela only for the EOF test.
        glbSQL = "Select * From RelGastosEducacao Where idtipo = 1 and idnivel in (1,2)"

        If Not supCreateRecordset(glbSQL, ModoRecordset.ModoLeitura, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTabela) Then

            sugRollback()

            Exit Sub

        End If

        If Not snpTabela.EOF Then

            ' The question is asked only when locidmsg is 1; otherwise existing data is replaced
            ' silently.
            If locidmsg = 1 Then

                If supFMsgBox("Existem receitas cadastradas na tabela Gastos com Educação. Todos os dados serão removidos!" & vbCr & "Confirma a atualização?", TipoMsg.msgPerguntaSimNao, 0) <> vbYes Then

                    snpTabela.Close()

                    Exit Sub

                End If

            End If

        End If

        snpTabela.Close()

        chkgastoseducacaoReceita.FontBold = True

        chkgastoseducacaoReceita.Refresh()

        ' The transaction opens only after the user has confirmed, so declining leaves nothing
        ' pending.
        sugBeginTrans()

        ' Level 1 is never deleted here. Before 2022 the rows at levels 7, 9, 10, 11, 15 and 16
        ' also survive, although the classifier below can still produce those levels.
        If glbExercicio >= 2022 Then

            glbSQL = "DELETE From RelGastosEducacao Where idtipo = 1 and idnivel in (2,3,4,5,6,7,8,9,10,11,12,13,14,15,16)"

        Else

            glbSQL = "DELETE From RelGastosEducacao Where idtipo = 1 and idnivel in (2,3,4,5,6,8,12,13,14)"

        End If


        ' The DELETE is executed through supCreateRecordset like a query; a failure rolls back and
        ' aborts the whole load.
        If Not supCreateRecordset(glbSQL, ModoRecordset.ModoLeitura, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

            sugRollback()

            Exit Sub

        End If

        glbSQL = ObterSQLReceita()

        If supConsultaSQL(glbSQL, 0, glbDatabaseMvtoODBC, snpReceita) Then


            If Not snpReceita.EOF Then

                ' Progress step per record, in percent: with 400 rows each record adds 0.25. An
                ' empty result leaves it 0 and the loop does not run.
                locTotalRegistro = 100 / snpReceita.RecordCount

            End If

            ' A single clsGastosEnsino is reused for every record; only NaturezaReceita and
            ' FonteDestinacao are reset each pass.
            Dim domainReceitas As New clsGastosEnsino

            Do While snpReceita.EOF = False

                locidUsuario = 1

                loctipoEnsino = 0

                domainReceitas.NaturezaReceita = snpReceita("cdNaturezaReceita").Value
                domainReceitas.FonteDestinacao = snpReceita("CODIGO_FONTE_DESTINACAO").Value

                ' The tests run in a fixed order and the first true one decides the level. A
                ' revenue matching both Impostos and a later group becomes level 2, so reordering
                ' this chain changes the classification.
                If domainReceitas.TotalizaImpostos() Then
                    loctipoEnsino = 2
                ElseIf domainReceitas.TotalizaTransfSalarioEducacao() Then
                    loctipoEnsino = 3
                ElseIf domainReceitas.TotalizaTransfFNDE_FNDE() Then
                    loctipoEnsino = 4
                ElseIf domainReceitas.TotalizaConveniosEducacao() Then
                    loctipoEnsino = 5
                ElseIf domainReceitas.TotalizaOperacoesCredEducacao() Then
                    loctipoEnsino = 6
                ElseIf domainReceitas.TotalizaOutrasReceitasVinculadasEducacao() Then
                    loctipoEnsino = 7
                ElseIf domainReceitas.TotalizaTransfConstitucionais() Then
                    loctipoEnsino = 8
                ElseIf domainReceitas.TotalizaAplicacaoFinanceiraRecursosFNDE() Then
                    loctipoEnsino = 9
                ElseIf domainReceitas.TotalizaAplicacaoFinanceiraRecursosConvenio() Then
                    loctipoEnsino = 10
                ElseIf domainReceitas.TotalizaAplicacaoFinanceiraOutrosRecursosEducacao() Then
                    loctipoEnsino = 11
                ElseIf domainReceitas.TotalizaTransfFNDE_PDDE() Then
                    loctipoEnsino = 12
                ElseIf domainReceitas.TotalizaTransfFNDE_PNAE() Then
                    loctipoEnsino = 13
                ElseIf domainReceitas.TotalizaTransfFNDE_PNATE() Then
                    loctipoEnsino = 14
                ElseIf domainReceitas.TotalizaAplicacaoFinanceiraSalarioEducacao() Then
                    loctipoEnsino = 15
                ElseIf domainReceitas.TotalizaReceitaRoyaltiesDestinadosEducacao Then
                    loctipoEnsino = 16
                End If


                ' Revenues matching no group keep 0 and are skipped, though they still advance the
                ' progress bar.
                If loctipoEnsino > 0 Then

                    ' The duplicate check ignores idNivel and function/program/month. Any existing
                    ' row for this type, unidade gestora and receita, including a surviving level
                    ' 1 row, blocks the insert.
                    glbSQL = "SELECT * FROM RelGastosEducacao"
                    glbSQL = glbSQL & " WHERE idTipo = " & locidUsuario
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpReceita("cdUnidadeGestora").Value
                    glbSQL = glbSQL & " AND cdReduzido = " & snpReceita("cdReceita").Value

                    If Not supCreateRecordset(glbSQL, ModoRecordset.ModoLeitura, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then

                        sugRollback()

                        Exit Sub

                    End If

                    If glbSnapShot.EOF Then

                        ' False converts to 0, so the flag is 0 unless the service enables this
                        ' tipo/nivel pair.
                        Dim locModomunicipal As Int16 = False

                        If lcCargaService.HabilitaTipoEnsinoRelacionamentoEducacao(locidUsuario, loctipoEnsino) Then

                            locModomunicipal = 1

                        End If


                        ' Function, program, month, the four amounts and cdContaContabil are all
                        ' written as 0; only the keys and the two classification columns carry
                        ' data.
                        glbSQL = "INSERT INTO RelGastosEducacao ("
                        glbSQL += "idTipo, "
                        glbSQL += "cdUnidadeGestora, "
                        glbSQL += "cdReduzido, "
                        glbSQL += "cdFuncao, "
                        glbSQL += "cdPrograma, "
                        glbSQL += "dtMes, "
                        glbSQL += "VlMovimento, "
                        glbSQL += "VlLiquidado, "
                        glbSQL += "VlPago, "
                        glbSQL += "VlPrevisao, "
                        glbSQL += "cdContaContabil, "
                        glbSQL += "idTipoEnsino, "
                        glbSQL += "idNivel) "
                        glbSQL += "VALUES ("
                        glbSQL &= locidUsuario
                        glbSQL = glbSQL & ", " & snpReceita("cdUnidadeGestora").Value
                        glbSQL = glbSQL & ", " & snpReceita("cdReceita").Value
                        glbSQL += ", 0 "
                        glbSQL += ", 0 "
                        glbSQL += ", 0 "
                        glbSQL += ", 0 "
                        glbSQL += ", 0 "
                        glbSQL += ", 0 "
                        glbSQL += ", 0 "
                        glbSQL += ", 0 "
                        ' Column order matters: locModomunicipal fills idTipoEnsino and
                        ' loctipoEnsino fills idNivel.
                        glbSQL = glbSQL & ", " & locModomunicipal
                        glbSQL = glbSQL & ", " & loctipoEnsino
                        glbSQL += ")"
                        If Not supCreateRecordset(glbSQL, ModoRecordset.ModoLeitura, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                            sugRollback()

                            Exit Sub

                        End If

                    End If

                End If

                ' Clamped at 100 because repeated fractional steps can overshoot the bar's
                ' maximum.
                If (ProgressBar.Value + (locTotalRegistro)) >= 100 Then

                    ProgressBar.Value = 100

                Else

                    ProgressBar.Value += (locTotalRegistro)

                End If

                snpReceita.MoveNext()


            Loop

            ' Commit, progress reset and clearing locidOk happen only inside the branch where the
            ' revenue query succeeded.
            sugCommitTrans()

            domainReceitas = Nothing

            ProgressBar.Value = 0

            chkgastoseducacaoReceita.FontBold = False

            chkgastoseducacaoReceita.Refresh()

            locidOk = False

        End If

    End Sub

    Public Sub subGastosComEducacaoFundeb()

        Dim snpReceita As VBLibrary.DAORecordset

        Dim strCodigoNatureza As String

        Dim locidUsuario As Int16

        Dim locTipoFundeb As Int16

        Dim locNivel As NivelNatureza

        Dim locTotalRegistro As Decimal

        strCodigoNatureza = ""


        locidOk = 1


        ' The overwrite prompt depends on the checkbox, but the delete below always runs.
        If chkGastosEducacaoFundebReceita.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked Then

            glbSQL = "Select * From RelGastosEducacao Where idtipo = 7 and idnivel in (1,3)"

            If Not supCreateRecordset(glbSQL, ModoRecordset.ModoLeitura, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTabela) Then

                sugRollback()

                Exit Sub

            End If

            If Not snpTabela.EOF Then

                If locidmsg = 1 Then

                    If supFMsgBox("Existem receitas cadastradas na tabela Gastos com Educação Fundeb. Todos os dados serão removidos!" & vbCr & "Confirma a atualização?", TipoMsg.msgPerguntaSimNao, 0) <> vbYes Then

                        snpTabela.Close()

                        Exit Sub

                    End If

                End If


            End If

            snpTabela.Close()

        End If


        chkGastosEducacaoFundebReceita.FontBold = True

        chkGastosEducacaoFundebReceita.Refresh()


        sugBeginTrans()

        ' Only Fundeb levels 1 and 3 are cleared, matching the only two values locTipoFundeb can
        ' take.
        glbSQL = "DELETE From RelGastosEducacao Where idtipo = 7 and idnivel in (1,3)"

        If Not supCreateRecordset(glbSQL, ModoRecordset.ModoLeitura, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

            sugRollback()

            Exit Sub

        End If

        ' The server-side funRetornaNivel filter keeps only natureza codes whose first four levels
        ' are 1, 7, 2 and 4.
        glbSQL = "SELECT * FROM DATAVIEW_RECEITA WHERE idContaRedutora = 1"
        glbSQL += " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaReceita ,1) = 1"

        glbSQL += " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaReceita ,2) = 7"
        glbSQL += " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaReceita ,3) = 2"
        glbSQL += " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaReceita ,4) = 4"

        If Not supCreateRecordset(glbSQL, ModoRecordset.ModoLeitura, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpReceita) Then

            sugRollback()

            Exit Sub

        End If


        If Not snpReceita.EOF Then

            locTotalRegistro = 100 / snpReceita.RecordCount

        End If

        Do While snpReceita.EOF = False


            locidUsuario = 7

            locTipoFundeb = 0

            strCodigoNatureza = snpReceita("cdNaturezaReceita").Value

            ' The levels are recomputed locally to read level 5, which the SQL filter does not
            ' inspect; the first four are checked again below.
            locNivel.um = modIAFinanceiro.funRetornaNivel(strCodigoNatureza, 1)

            locNivel.dois = modIAFinanceiro.funRetornaNivel(strCodigoNatureza, 2)

            locNivel.tres = modIAFinanceiro.funRetornaNivel(strCodigoNatureza, 3)

            locNivel.quatro = modIAFinanceiro.funRetornaNivel(strCodigoNatureza, 4)

            locNivel.cinco = modIAFinanceiro.funRetornaNivel(strCodigoNatureza, 5)

            If locNivel.um = 1 And locNivel.dois = 7 And locNivel.tres = 2 And locNivel.quatro = 4 Then

                ' Mapping: level 5 equal to 1 gives idNivel 1, and 2 gives idNivel 3. For example,
                ' levels 1,7,2,4,3 leave locTipoFundeb at 0 and the revenue is skipped.
                If locNivel.cinco = 1 Then

                    locTipoFundeb = 1

                ElseIf locNivel.cinco = 2 Then

                    locTipoFundeb = 3

                End If

            End If

            If locTipoFundeb > 0 Then

                ' Unlike the general load, this existence check also requires zero function,
                ' program and month, and TOP 1 limits the read to a single row.
                glbSQL = "SELECT TOP 1 * FROM RelGastosEducacao"
                glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & snpReceita("cdUnidadeGestora").Value
                glbSQL = glbSQL & " AND idTipo = " & locidUsuario
                glbSQL = glbSQL & " AND cdReduzido = " & snpReceita("cdReceita").Value
                glbSQL += " AND cdFuncao = 0 AND cdPrograma = 0 AND dtMes = 0"


                If Not supCreateRecordset(glbSQL, ModoRecordset.ModoLeitura, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    ' This error path closes the revenue recordset before rolling back.
                    snpReceita.Close()

                    sugRollback()

                    Exit Sub

                End If

                If glbSnapShot.EOF Then


                    glbSQL = "INSERT INTO RelGastosEducacao ("
                    glbSQL += "idTipo, "
                    glbSQL += "cdUnidadeGestora, "
                    glbSQL += "cdReduzido, "
                    glbSQL += "cdFuncao, "
                    glbSQL += "cdPrograma, "
                    glbSQL += "dtMes, "
                    glbSQL += "VlMovimento, "
                    glbSQL += "VlLiquidado, "
                    glbSQL += "VlPago, "
                    glbSQL += "VlPrevisao, "
                    glbSQL += "cdContaContabil, "
                    glbSQL += "idTipoEnsino, "
                    glbSQL += "idNivel) "

                    glbSQL += "VALUES ("
                    glbSQL &= locidUsuario
                    glbSQL = glbSQL & ", " & snpReceita("cdUnidadeGestora").Value
                    glbSQL = glbSQL & ", " & snpReceita("cdReceita").Value
                    glbSQL += ", 0 "
                    glbSQL += ", 0 "
                    glbSQL += ", 0 "
                    glbSQL += ", 0 "
                    glbSQL += ", 0 "
                    glbSQL += ", 0 "
                    glbSQL += ", 0 "
                    glbSQL += ", 0 "
                    ' The ninth zero fills idTipoEnsino, and locTipoFundeb then fills idNivel.
                    glbSQL += ", 0 "
                    glbSQL = glbSQL & ", " & locTipoFundeb

                    glbSQL += ")"

                    If Not supCreateRecordset(glbSQL, ModoRecordset.ModoLeitura, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                        sugRollback()

                        Exit Sub

                    End If

                Else

                    ' An existing row is left untouched and its recordset is closed here before
                    ' moving on.
                    glbSnapShot.Close()

                End If

            End If


            If (ProgressBar.Value + (locTotalRegistro)) >= 100 Then

                ProgressBar.Value = 100

            Else

                ProgressBar.Value += (locTotalRegistro)

            End If

            snpReceita.MoveNext()

        Loop

        sugCommitTrans()

        ProgressBar.Value = 0

        chkGastosEducacaoFundebReceita.FontBold = False

        chkGastosEducacaoFundebReceita.Refresh()

        locidOk = False

    End Sub


#End Region

    ''' <summary>
    ''' Returns an idnivel filter fragment chosen by exercise: 2022 and later gives levels
    ''' 1,2,3,5,6,7, 2021 gives level 1, and earlier years give 1,3. The leading " and" requires the
    ''' caller to append it after an existing WHERE clause.
    ''' </summary>
    Private Function FunRetornaFiltroNivel() As String

        If glbExercicio >= 2022 Then

            FunRetornaFiltroNivel = " and idnivel in (1,2,3,5,6,7) "

        ElseIf glbExercicio >= 2021 Then

            FunRetornaFiltroNivel = " and idnivel in (1) "

        Else

            FunRetornaFiltroNivel = " and idnivel in (1,3) "

        End If

    End Function

End Class
