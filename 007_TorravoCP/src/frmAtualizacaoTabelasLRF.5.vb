' Rebuilds two report tables, each inside its own database transaction. One holds education
' (Fundeb) revenue rows of type 7 in RelGastosEducacao, the other holds health expense rows of
' type 2 in RelLRFGastosSaude. Both routines follow the same path: confirm with the user when old
' data exists, bold the matching checkbox, begin a transaction and delete the old rows. They then
' scan a source recordset, insert zero-valued rows, commit, and reset the progress bar and
' checkbox. They share the global glbSQL buffer, the snpTabela recordset, ProgressBar and the
' locidOk flag, which is set to 1 on entry and reset to 0 on a completed run. Any failure after
' the transaction starts ends the run through sugRollback and leaves locidOk at 1.
#Region "Imports"

Imports System.Convert
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary.VBFuncoes
Imports VBLibrary.VBRUN
Imports Torravo.CP.modConstantesGerais
Imports Torravo.CP.modDeclaracoesPublicas
Imports Torravo.CP.modFuncoesGerais
Imports Torravo.CP.modIAFinanceiro

#End Region

Partial Public Class frmAtualizacaoTabelasLRF
    Inherits SUControls.SUForm

#Region "Declaração de Variáveis"


#End Region


#Region "Gastos com Educação Fundeb"

    ''' <summary>
    ''' Regenerates the type 7 rows of RelGastosEducacao for the current level filter from the
    ''' revenue query returned by ObterSQLReceita. If the user declines the prompt or that query
    ''' fails, it returns without touching the table and locidOk stays 1.
    ''' </summary>
    Public Sub subGastosComEducacaoFundeb2018()

        locidOk = 1

        glbSQL = "Select TOP 1 1 From RelGastosEducacao Where idtipo = 7 "
        glbSQL += FunRetornaFiltroNivel()

        ' The prompt appears only when locidmsg is 1 and type 7 rows already exist for this level;
        ' otherwise the rows are replaced without asking.
        If locidmsg = 1 Then

            If supExisteSQL(glbSQL, 0, glbDatabaseMvtoODBC) Then
                If supFMsgBox("Existem receitas cadastradas na tabela Gastos com Educação Fundeb. Todos os dados serão removidos!" & vbCr & "Confirma a atualização?", vbYesNo + vbQuestion, 0) <> vbYes Then Exit Sub
            End If

        End If

        Dim rcsConsulta As DAORecordset
        Dim rcsConsulta2 As DAORecordset

        glbSQL = ObterSQLReceita()

        If supConsultaSQL(glbSQL, 0, glbDatabaseMvtoODBC, rcsConsulta) Then

            Dim sngPercProgresso As Decimal

            If Not rcsConsulta.EOF Then

                ' Progress step per record, e.g. 40 records give 2.5 each. With no records the
                ' step stays 0 and the loop never runs, but the delete below is still committed,
                ' leaving no type 7 rows for this level.
                sngPercProgresso = 100 / rcsConsulta.RecordCount

            End If

            chkGastosEducacaoFundebReceita.FontBold = True
            chkGastosEducacaoFundebReceita.Refresh()

            ' The delete and every insert share one transaction, so a failure at any later step
            ' restores the old rows.
            Call sugBeginTrans()

            'Apaga os dados da área de gasto com educação Fundeb
            glbSQL = "DELETE From RelGastosEducacao Where idtipo = 7 "
            glbSQL += FunRetornaFiltroNivel()
            If Not supExecutaSQL(glbSQL, 512, glbDatabaseMvtoODBC) Then
                Call sugRollback()
                rcsConsulta.Close()
                Exit Sub
            End If

            Dim objGastosEducacao As New clsGastosEnsino
            Dim shtIdTipo As Short
            Dim shtResultadoTotaliza As Short

            Do While Not rcsConsulta.EOF

                shtIdTipo = 7

                objGastosEducacao.NaturezaReceita = rcsConsulta("cdNaturezaReceita").Value
                objGastosEducacao.FonteDestinacao = rcsConsulta("CODIGO_FONTE_DESTINACAO").Value

                shtResultadoTotaliza = 0

                ' The checks run in this order and the first true one wins, so a revenue matching
                ' several categories takes the earliest code. For example, a revenue that fails
                ' TotalizaFUNDEBTransferencias but passes TotalizaRentabilidadeTransferenciaFUNDEB
                ' gets 2. The last check only yields 3 for exercises before 2021.
                If objGastosEducacao.TotalizaFUNDEBTransferencias Then
                    shtResultadoTotaliza = 1

                ElseIf objGastosEducacao.TotalizaRentabilidadeTransferenciaFUNDEB Then
                    shtResultadoTotaliza = 2

                ElseIf objGastosEducacao.TotalizaComplementacaoRecursosVAAF Then
                    shtResultadoTotaliza = 3

                ElseIf objGastosEducacao.TotalizaRentabilidadeComplementacaoRecursosVAAF Then
                    shtResultadoTotaliza = 5

                ElseIf objGastosEducacao.TotalizaComplementacaoRecursosVAAT Then
                    shtResultadoTotaliza = 6

                ElseIf objGastosEducacao.TotalizaRentabilidadeComplementacaoRecursosVAAT Then
                    shtResultadoTotaliza = 7

                ElseIf objGastosEducacao.TotalizaFUNDEBComplemRecursos AndAlso glbExercicio < 2021 Then
                    shtResultadoTotaliza = 3

                End If

                ' Revenues matching no category keep code 0 and are skipped, but they still
                ' advance the progress bar.
                If shtResultadoTotaliza > 0 Then

                    'Verifica se existe no banco, para evitar cadastro várias vezes

                    glbSQL = "SELECT TOP 1 * FROM RelGastosEducacao"

                    ' A row with the same gestora unit, type and revenue code at function, program
                    ' and month 0 means an earlier record of this scan already inserted it. This
                    ' lookup has no level filter, so a matching row of any level also blocks the
                    ' insert.
                    glbSQL += " WHERE cdUnidadeGestora = " & rcsConsulta("cdUnidadeGestora").Value

                    glbSQL += " AND idTipo = " & shtIdTipo

                    glbSQL += " AND cdReduzido = " & rcsConsulta("cdReceita").Value

                    glbSQL += " AND cdFuncao = 0" & " AND cdPrograma = 0" & " AND dtMes = 0"

                    If Not supConsultaSQL(glbSQL, 0, glbDatabaseMvtoODBC, rcsConsulta2) Then
                        sugRollback()
                        rcsConsulta.Close()
                        Exit Sub
                    Else

                        If rcsConsulta2.EOF Then

                            'Grava as receitas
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

                            glbSQL &= shtIdTipo

                            glbSQL += ", " & rcsConsulta("cdUnidadeGestora").Value
                            glbSQL += ", " & rcsConsulta("cdReceita").Value
                            glbSQL += ", 0 "
                            glbSQL += ", 0 "
                            glbSQL += ", 0 "
                            glbSQL += ", 0 "
                            glbSQL += ", 0 "
                            glbSQL += ", 0 "
                            glbSQL += ", 0 "

                            glbSQL += ", 0 "

                            glbSQL += ", 0 "

                            'Codigo de resultado do totaliza
                            glbSQL += ", " & shtResultadoTotaliza

                            glbSQL += ")"

                            If Not supExecutaSQL(glbSQL, 512, glbDatabaseMvtoODBC) Then
                                ' rcsConsulta2 is closed here because Exit Sub skips the close
                                ' after the If block.
                                rcsConsulta2.Close()
                                Call sugRollback()
                                rcsConsulta.Close()
                                Exit Sub
                            End If

                        End If

                    End If

                    rcsConsulta2.Close()

                End If


                ' Caps the bar at 100 so accumulated steps never push it past its maximum.
                If ProgressBar.Value + sngPercProgresso >= 100 Then
                    ProgressBar.Value = 100
                Else
                    ProgressBar.Value += sngPercProgresso
                End If

                rcsConsulta.MoveNext()

            Loop

            Call sugCommitTrans()

            rcsConsulta.Close()

            ProgressBar.Value = 0
            chkGastosEducacaoFundebReceita.FontBold = False
            chkGastosEducacaoFundebReceita.Refresh()

            ' Reached only after the commit, so locidOk is 0 only for a fully processed run.
            locidOk = 0

        End If

    End Sub

#End Region

#Region "Gastos com Saúde"

    ''' <summary>
    ''' Rebuilds type 2 rows in RelLRFGastosSaude from the function 10 expenses in DATAVIEW_DESPESA,
    ''' in three phases. First it inserts a row for each expense, or for its matching secondary
    ''' expenses. Next it adds a row for the main expense of every secondary that got one. Finally
    ''' it deletes the rows keyed by secondary codes. Example: secondary 501 of main 50 is inserted
    ''' in phase one, phase two inserts 50 and phase three deletes 501.
    ''' </summary>
    Public Sub subGastosComSaudeDespesa()

        ' Variáveis de uso local
        Dim rcsConsulta As DAORecordset
        Dim rcsConsulta2 As DAORecordset
        Dim sngPercProgresso As Decimal
        Dim shtIdTipo As Short
        Dim shtIdNivel As Short
        Dim intCdDespesa As Integer
        ' Only the first phase moves the progress bar; this flag is turned off before the
        ' reallocation phases.
        Dim blnAtualizaProgresso As Boolean

        blnAtualizaProgresso = True


        locidOk = 1

        ' The warning needs the checkbox to be checked and locidmsg to be 1; declining resets
        ' locidOk to 0.
        If chkgastossaudeDespesa.Value = CheckBoxConstants.vbChecked Then

            '   1)Conta a quantidade de gastos com saúde
            '   2)Se o orgão utiliza secundária contabilizar secundárias
            'Inicio

            glbSQL = "SELECT distinct cdDespesa FROM relLRFGastosSaude, DespesaSecundaria"
            glbSQL += " WHERE idTipo = 2"
            glbSQL += " AND relLRFGastosSaude.cdReduzido = DespesaSecundaria.cdDespesaSecundaria"

            'Fim

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.SQLCONSULTA, glbPlataforma, snpTabela) Then
                Call sugRollback()
                Exit Sub
            End If

            ' Only existing rows keyed by secondary codes trigger the warning; rows keyed by main
            ' codes do not.
            If Not snpTabela.EOF Then
                If locidmsg = 1 Then
                    If supFMsgBox("Existem desdobramentos de despesas cadastradas na tabela Gastos com Saúde. Todos estes dados serão removidos e realocados para a sua despesa principal!" & vbCr & "Confirma a atualização?", vbYesNo + vbQuestion, 0) <> vbYes Then
                        snpTabela.Close()
                        locidOk = 0
                        Exit Sub
                    End If
                End If
            End If
            snpTabela.Close()

        End If

        '---- Inicia processo de importação
        chkgastossaudeDespesa.FontBold = True
        chkgastossaudeDespesa.Refresh()

        Call sugBeginTrans()

        'Apaga os dados da área de gasto com saúde

        glbSQL = "DELETE FROM RelLRFGastosSaude"
        ' Only level 0 rows are cleared. Rows inserted by this routine carry idNivel 1, so rows
        ' from earlier runs remain, and the existence checks below skip their codes instead of
        ' duplicating them.
        glbSQL += " WHERE idTipo = 2"
        glbSQL += " AND idNivel = 0"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.SQLADICAO, glbPlataforma) Then
            Call sugRollback()
            Exit Sub
        End If

        'Obtem SQL de todas as despesas com função de saúde
        glbSQL = "SELECT * FROM DATAVIEW_DESPESA WHERE cdFuncao = 10"

        'Cria recordset
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.SQLCONSULTA, glbPlataforma, rcsConsulta) Then
            Call sugRollback()
            Exit Sub
        End If

        'Caso existam registros a serem pesquisados
        If Not rcsConsulta.EOF Then

            'Calcula percentual do ProgressBar
            sngPercProgresso = 100 / rcsConsulta.RecordCount

        End If

        ' The progress step advances once per funAtualizaDespesaSaude call. An expense split into
        ' three secondaries moves the bar three steps, an expense already present moves it none,
        ' and the cap at 100 absorbs any surplus.
        shtIdTipo = 2
        shtIdNivel = 1
        intCdDespesa = 0

        '   1)Conta a quantidade de gastos com saúde
        '   2)Se o orgão utiliza secundária contabilizar secundárias
        'Inicio

        'Percorre todas as despesas com função de saúde
        Do While Not rcsConsulta.EOF

            ' intCdDespesa starts as the main code here and may be overwritten by a secondary code
            ' in the inner loop.
            intCdDespesa = rcsConsulta("cdDespesa").Value

            ' If the main expense already has a row, the expense is skipped entirely, including
            ' its secondaries.
            glbSQL = "SELECT * FROM RelLRFGastosSaude"
            glbSQL += " WHERE idTipo = 2"
            glbSQL += " AND cdReduzido = " & intCdDespesa

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.SQLCONSULTA, glbPlataforma, snpTabela) Then
                Call sugRollback()
                Exit Sub
            End If

            'Caso não exista uma despesa principal, ou seja, caso o movimento

            If Not snpTabela.EOF Then

                ' snpTabela must be closed on both branches before funAtualizaDespesaSaude runs,
                ' because that function reopens the same shared recordset.
                snpTabela.Close()

            Else

                snpTabela.Close()


                'contabilizar a secundária
                If glbidUtilizaSecundaria = enuidUtilizaSecundaria.enuUsaSecundaria Then
                    glbSQL = "SELECT * FROM DespesaSecundaria"
                    glbSQL = glbSQL & " WHERE DespesaSecundaria.cdunidadegestora = " & rcsConsulta("cdUnidadeGestora").Value
                    glbSQL = glbSQL & " AND DespesaSecundaria.cdDespesa = " & rcsConsulta("cdDespesa").Value

                    'Só incluímos as secundárias que estão no relatório
                    glbSQL = glbSQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(" & glbPrefixoPPA & "PPA.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa), 1) = " & funRetornaNivel(rcsConsulta("cdNaturezaDespesa").Value, 1)
                    ' Compares the secondary's nature levels against the main expense's nature.
                    ' Secondary level 1 matches main level 1 on the previous line, level 2 matches
                    ' main level 3 and level 3 matches main level 2, using the PPA database
                    ' functions named by glbPrefixoPPA.
                    glbSQL = glbSQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(" & glbPrefixoPPA & "PPA.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa), 2) = " & funRetornaNivel(rcsConsulta("cdNaturezaDespesa").Value, 3)
                    glbSQL = glbSQL & " AND " & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(" & glbPrefixoPPA & "PPA.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa), 3) = " & funRetornaNivel(rcsConsulta("cdNaturezaDespesa").Value, 2)


                    'Cria recordset
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.SQLCONSULTA, glbPlataforma, rcsConsulta2) Then
                        Call sugRollback()
                        Exit Sub
                    End If

                    ' Each matching secondary gets its own row. With none, the main expense is
                    ' inserted instead, since intCdDespesa still holds the main code.
                    If Not rcsConsulta2.EOF Then
                        Do While Not rcsConsulta2.EOF

                            intCdDespesa = rcsConsulta2("cdDespesaSecundaria").Value

                            ' funAtualizaDespesaSaude has already rolled back on failure, so the
                            ' caller only exits.
                            If Not funAtualizaDespesaSaude(intCdDespesa, shtIdTipo, shtIdNivel, blnAtualizaProgresso, sngPercProgresso) Then
                                Exit Sub
                            End If

                            rcsConsulta2.MoveNext()
                        Loop
                    Else
                        If Not funAtualizaDespesaSaude(intCdDespesa, shtIdTipo, shtIdNivel, blnAtualizaProgresso, sngPercProgresso) Then
                            Exit Sub
                        End If
                    End If

                    rcsConsulta2.Close()

                Else

                    If Not funAtualizaDespesaSaude(intCdDespesa, shtIdTipo, shtIdNivel, blnAtualizaProgresso, sngPercProgresso) Then
                        Exit Sub
                    End If

                End If

            End If

            rcsConsulta.MoveNext()
        Loop

        rcsConsulta.Close()

        blnAtualizaProgresso = False

        ' Phase two: each main expense that has at least one secondary row gets its own row if
        ' missing. Secondaries only received rows when their main was absent, so this gives those
        ' amounts a main expense entry.
        glbSQL = "SELECT DISTINCT cdDespesa FROM relLRFGastosSaude, DespesaSecundaria"
        glbSQL += " WHERE idTipo = 2"
        glbSQL += " AND relLRFGastosSaude.cdReduzido = DespesaSecundaria.cdDespesaSecundaria"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.SQLCONSULTA, glbPlataforma, rcsConsulta) Then
            Call sugRollback()
            Exit Sub
        End If

        Do While Not rcsConsulta.EOF

            intCdDespesa = rcsConsulta("cdDespesa").Value

            If Not funAtualizaDespesaSaude(intCdDespesa, shtIdTipo, shtIdNivel, blnAtualizaProgresso, sngPercProgresso) Then
                Exit Sub
            End If

            rcsConsulta.MoveNext()
        Loop

        rcsConsulta.Close()

        ' Phase three deletes every type 2 row keyed by a secondary code. It must follow phase
        ' two, which finds the main codes through those same rows.
        glbSQL = "SELECT DISTINCT cdReduzido FROM relLRFGastosSaude, DespesaSecundaria"
        glbSQL += " WHERE idTipo = 2"
        glbSQL += " AND relLRFGastosSaude.cdReduzido = DespesaSecundaria.cdDespesaSecundaria"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.SQLCONSULTA, glbPlataforma, snpTabela) Then
            Call sugRollback()
            Exit Sub
        End If

        Do While Not snpTabela.EOF

            glbSQL = "DELETE FROM relLRFGastosSaude"
            glbSQL += " WHERE idTipo = 2"

            glbSQL = glbSQL & " AND cdReduzido = " & snpTabela("cdReduzido").Value

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.SQLADICAO, glbPlataforma) Then
                Call sugRollback()
                Exit Sub
            End If

            snpTabela.MoveNext()
        Loop

        snpTabela.Close()

        ' Committing here makes the delete, the inserts and the reallocation visible together.
        Call sugCommitTrans()

        ProgressBar.Value = 0
        chkgastossaudeDespesa.FontBold = False
        chkgastossaudeDespesa.Refresh()

        locidOk = 0

    End Sub

    ''' <summary>
    ''' Inserts a zero-valued row for one expense code unless a type 2 row for it already exists,
    ''' then optionally advances the progress bar. It returns False after calling sugRollback when a
    ''' query fails, and True otherwise, even when nothing was inserted.
    ''' </summary>
    Private Function funAtualizaDespesaSaude(ByVal parCdDespesa As Integer,
                                             ByVal parIdTipo As Short,
                                             ByVal parIdNivel As Short,
                                             ByVal parAtualizaProgresso As Boolean,
                                             ByVal parPercProgresso As Decimal) As Boolean

        Dim blnSucesso As Boolean

        blnSucesso = False

        ' The lookup uses idTipo 2 literally; every shown caller also passes 2 as parIdTipo.
        glbSQL = "SELECT * FROM RelLRFGastosSaude"
        glbSQL += " WHERE idTipo = 2"
        glbSQL = glbSQL & " AND cdReduzido = " & parCdDespesa

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.SQLCONSULTA, glbPlataforma, snpTabela) Then
            Call sugRollback()
            GoTo SaidaFuncao
        End If

        'Caso não exista uma despesa principal, ou seja, caso o movimento
        If Not snpTabela.EOF Then

            snpTabela.Close()

        Else

            snpTabela.Close()

            ' The 11 columns receive the type and expense code, zeros for function, program, month
            ' and the three values, parIdNivel, and zeros for accounting account and SUS health
            ' type.
            glbSQL = "INSERT INTO RelLRFGastosSaude ("
            glbSQL += "idTipo, "
            glbSQL += "cdReduzido, "
            glbSQL += "cdFuncao, "
            glbSQL += "cdPrograma, "
            glbSQL += "dtMes, "
            glbSQL += "vlMovimento, "
            glbSQL += "vlLiquidado, "
            glbSQL += "vlPago, "
            glbSQL += "idNivel, "
            glbSQL += "cdContaContabil,"
            glbSQL += "idTipoSaudeSUS "
            glbSQL += ") VALUES ("
            glbSQL &= parIdTipo

            glbSQL = glbSQL & ", " & parCdDespesa
            glbSQL += ", 0"
            glbSQL += ", 0"
            glbSQL += ", 0"
            glbSQL += ", 0"
            glbSQL += ", 0"
            glbSQL += ", 0"
            glbSQL = glbSQL & ", " & parIdNivel
            glbSQL += ", 0"
            glbSQL += ", 0"
            glbSQL += ")"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.SQLADICAO, glbPlataforma) Then
                Call sugRollback()
                GoTo SaidaFuncao
            End If

        End If

        ' The bar advances even when the row already existed and nothing was inserted.
        If parAtualizaProgresso Then
            If ProgressBar.Value + parPercProgresso >= 100 Then
                ProgressBar.Value = 100
            Else
                ProgressBar.Value += parPercProgresso
            End If
        End If

        blnSucesso = True

SaidaFuncao:
        Return blnSucesso

    End Function


#End Region

End Class
