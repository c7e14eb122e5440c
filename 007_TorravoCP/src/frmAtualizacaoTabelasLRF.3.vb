' Rebuilds the revenue rows of two spending reports, health (RelLRFGastosSaude) and education
' (RelGastosEducacao), from the receipts in DATAVIEW_RECEITA where idContaRedutora = 1. Each
' routine follows the same path: optionally ask before overwriting existing rows, open a
' transaction, delete the rows it owns, then walk every receipt, classify it by its revenue nature
' code and insert a zero-valued row for each match. The checkbox bold state, the ProgressBar and
' the locidOk flag are shared form state that each routine sets on entry and resets only after a
' successful commit. subGastosComSaudeReceita2018 classifies through clsGastosSaude instead of
' inline level comparisons.
Imports Microsoft.VisualBasic.ApplicationServices
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Public Class frmAtualizacaoTabelasLRF
    Inherits SUControls.SUForm

    '// Descrição das Variáveis
    '// ============================================================
    '// snpTabela:       SnapShot da tabela a ser carregada

    Public Sub subGastosComSaudeReceita()
        ' Recordset over the receipts being classified; it stays open while the insert statements
        ' run through the shared glbSQL string.
        Dim locsnp As DAORecordset
        ' Progress increment per receipt, in percent of the bar.
        Dim localertade As Decimal
        Dim locnatu As String = ""
        ' Flag raised for the whole run and lowered at the end only when the run commits; every
        ' early Exit Sub leaves it at 1.
        locidOk = 1
        If chkGastosSaudeReceita.Value = CheckBoxConstants.vbChecked Then
            ' Existence check only, used to decide whether to prompt; its filter covers the rows
            ' that the delete below removes, apart from idnivel 0 under idtipo 3.
            glbSQL = "Select * From RelLRFGastosSaude Where ((idTipo = 1 and idnivel = 0) or (idtipo = 3 and idnivel in (1,2,3,4,5)))"
            ' From exercício 2017 on, idTipo 5 rows belong to this routine as well, so both the
            ' check and the delete add them.
            If glbExercicio >= 2017 Then
                glbSQL = glbSQL & " or (idtipo=5)"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trOpenDynaset, glbPlataforma, snpTabela) Then
                sugRollback()
                Exit Sub
            End If
            If Not snpTabela.EOF Then
                ' The confirmation is shown only when locidmsg is 1; with any other value existing
                ' rows are overwritten without asking.
                If locidmsg = 1 Then
                    If supFMsgBox("Existem receitas cadastradas na tabela Gastos com Saúde. Todos os dados serão removidos!" & Chr(13) & "Confirma a atualização?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, 0) <> MsgBoxResult.Yes Then
                        snpTabela.Close()
                        Exit Sub
                    End If
                End If
            End If
            snpTabela.Close()
        End If
        chkGastosSaudeReceita.FontBold = True
        chkGastosSaudeReceita.Refresh()
        ' The delete and all inserts share one transaction, so a failure at any step rolls back to
        ' the previous table contents.
        sugBeginTrans()
        ' idnivel holds the SUS subtype for idTipo 3 rows (see the insert below), so 1 to 5 plus 0
        ' covers every subtype this routine writes.
        glbSQL = "DELETE From RelLRFGastosSaude Where ((idTipo = 1 and idnivel = 0) or (idtipo = 3 and idnivel in (1,2,3,4,5,0)))"
        If glbExercicio >= 2017 Then
            glbSQL = glbSQL & " or (idtipo=5)"
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trExecuteSQL, glbPlataforma) Then
            sugRollback()
            Exit Sub
        End If
        'INICIAR OS CALCULOS
        ' Totalizar os registros tipo = 1 (gastos com saúde)
        glbSQL = "SELECT * FROM DATAVIEW_RECEITA WHERE idContaRedutora = 1"
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trOpenDynaset, glbPlataforma, locsnp) Then
            sugRollback()
            Exit Sub
        End If
        If Not locsnp.EOF Then
            ' Spreads 100 percent evenly over the receipts, e.g. 400 receipts give a step of 0.25
            ' per record; left at zero when the recordset is empty, so no division by zero occurs.
            localertade = 100 / locsnp.RecordCount
        End If
        While Not locsnp.EOF
            Dim idTipo As Short, idSaudeSUS As Short
            ' Both are reset per record; a receipt that matches no branch keeps idTipo 0 and is
            ' skipped at the insert.
            idTipo = 0
            idSaudeSUS = 0
            locnatu = locsnp!cdNaturezaReceita.Value
            Dim nNivel As NivelNatureza
            ' Splits the nature code into its first six levels so each rule below can compare
            ' level by level against the dotted codes listed in the comments.
            nNivel.um = funRetornaNivel(locnatu, 1)
            nNivel.dois = funRetornaNivel(locnatu, 2)
            nNivel.tres = funRetornaNivel(locnatu, 3)
            nNivel.quatro = funRetornaNivel(locnatu, 4)
            nNivel.cinco = funRetornaNivel(locnatu, 5)
            nNivel.seis = funRetornaNivel(locnatu, 6)
            ' Total de Impostos e de Transferências - ( somatório de todas as receitas abaixo )
            '1.1.1.2.2 * ficha 3, 17 e 19
            '1.1.1.2.4 * ficha 4, 18 e 20
            '1.1.1.2.8 * ficha 5, 21 e 23
            '1.1.1.3.5 * ficha 6 e 22
            '1.7.2.1.1.02 * ficha 7
            '1.7.2.1.1.65 * ficha 8
            '1.7.2.2.1.02 * ficha 9
            '1.9.1.1.1.38 * ficha 10, 24 e 25
            '1.9.1.1.1.39 * ficha 10, 24 e 25
            '1.9.1.1.1.40 * ficha 10, 24 e 25
            '1.9.1.1.3.11 * ficha 11, 29, 30 e 31
            '1.9.1.1.3.12 * ficha 11, 29, 30 e 31
            '1.9.1.1.3.13 * ficha 11, 29, 30 e 31
            '1.9.1.3.1.11 * ficha 11, 29, 30 e 31
            '1.9.1.3.1.12 * ficha 11, 29, 30 e 31
            '1.9.1.3.1.13 * ficha 11, 29, 30 e 31
            '1.7.2.1.1.33 + 1.3.2.1.1.01 * ficha 13, 33 e 96 -> IdTipo=3 IdTipoSaudeSUS=1
            '1.7.2.2.1.33 + 1.4.2.2.1.02 * ficha 14, 34 e 97 -> IdTipo=3 IdTipoSaudeSUS=2
            '1.7.2.4.1.01 + 1.4.3.1.1.01 * ficha 15, 35 e 98 -> IdTipo=3 IdTipoSaudeSUS=3
            '2.1.1.4.2.1 + 2.1.2.3.2.2 ficha 27 e 28 * 2016 -> IdTipo=3 IdTipoSaudeSUS=4 ( Outras Transferências )
            If (nNivel.um = 1 And nNivel.dois = 1 And nNivel.tres = 1 And nNivel.quatro = 2 And (nNivel.cinco = 2 Or nNivel.cinco = 4 Or nNivel.cinco = 8)) _
            Or (nNivel.um = 1 And nNivel.dois = 1 And nNivel.tres = 1 And nNivel.quatro = 3 And nNivel.cinco = 5) _
            Or (nNivel.um = 1 And nNivel.dois = 7 And nNivel.tres = 2 And nNivel.quatro = 1 And nNivel.cinco = 1 And (nNivel.seis = 2 Or nNivel.seis = 5)) _
            Or (nNivel.um = 1 And nNivel.dois = 7 And nNivel.tres = 2 And nNivel.quatro = 1 And nNivel.cinco = 36) _
            Or (nNivel.um = 1 And nNivel.dois = 7 And nNivel.tres = 2 And nNivel.quatro = 2 And nNivel.cinco = 1 And (nNivel.seis = 1 Or nNivel.seis = 2 Or nNivel.seis = 4)) _
            Or (nNivel.um = 1 And nNivel.dois = 9 And nNivel.tres = 1 And nNivel.quatro = 1 And (nNivel.cinco = 38 Or nNivel.cinco = 39 Or nNivel.cinco = 40)) _
            Or (nNivel.um = 1 And nNivel.dois = 9 And nNivel.tres = 1 And nNivel.quatro = 3 And (nNivel.cinco = 11 Or nNivel.cinco = 12 Or nNivel.cinco = 13)) _
            Or (nNivel.um = 1 And nNivel.dois = 9 And nNivel.tres = 3 And nNivel.quatro = 1 And (nNivel.cinco = 11 Or nNivel.cinco = 12 Or nNivel.cinco = 13)) Then
                ' Branches are tested in order and the first match wins, e.g. 1.7.2.1.1.02 has
                ' levels 1,7,2,1,1,2, meets the third alternative above and becomes idTipo 1
                ' before any SUS rule is tried.
                idTipo = 1
            ElseIf nNivel.um = 1 And nNivel.dois = 7 And nNivel.tres = 2 And nNivel.quatro = 1 And nNivel.cinco = 33 Or nNivel.um = 2 And nNivel.dois = 3 And nNivel.tres = 2 And nNivel.quatro = 1 And nNivel.cinco = 1 Then
                idTipo = 3 : idSaudeSUS = 1
            ElseIf nNivel.um = 1 And nNivel.dois = 7 And nNivel.tres = 2 And nNivel.quatro = 2 And nNivel.cinco = 33 Or nNivel.um = 2 And nNivel.dois = 4 And nNivel.tres = 2 And nNivel.quatro = 2 And nNivel.cinco = 1 Then
                idTipo = 3 : idSaudeSUS = 2
            ElseIf nNivel.um = 1 And nNivel.dois = 7 And nNivel.tres = 2 And nNivel.quatro = 4 And nNivel.cinco = 1 Then
                idTipo = 3 : idSaudeSUS = 3
            ElseIf glbExercicio <= 2016 And nNivel.um = 2 And nNivel.dois = 1 And nNivel.tres = 1 And nNivel.quatro = 4 And nNivel.cinco = 2 Or glbExercicio <= 2016 And nNivel.um = 2 And nNivel.dois = 1 And nNivel.tres = 2 And nNivel.quatro = 3 And nNivel.cinco = 2 Then
                idTipo = 3 : idSaudeSUS = 4
            Else
                If glbExercicio >= 2017 Then
                    ' Reached only for 2017 and later, so for exercício 2017 a code with levels
                    ' 2,1,1,4,2 becomes idTipo 5 with subtype 0.
                    If nNivel.um = 2 And nNivel.dois = 1 And nNivel.tres = 1 And nNivel.quatro = 4 And nNivel.cinco = 2 Or glbExercicio >= 2017 And nNivel.um = 2 And nNivel.dois = 1 And nNivel.tres = 2 And nNivel.quatro = 3 And nNivel.cinco = 2 Then
                        idTipo = 5
                    End If
                End If
            End If
            ' inserir os registros setando os numeros zerados
            If idTipo > 0 Then
                ' Rows are created with zero amounts; only the type, the receipt code and the
                ' level are meaningful at this stage.
                glbSQL = "INSERT INTO RelLRFGastosSaude ("
                glbSQL = glbSQL & "idTipo, "
                glbSQL = glbSQL & "cdReduzido, "
                glbSQL = glbSQL & "cdFuncao, "
                glbSQL = glbSQL & "cdPrograma, "
                glbSQL = glbSQL & "dtMes, "
                glbSQL = glbSQL & "vlMovimento, "
                glbSQL = glbSQL & "vlLiquidado, "
                glbSQL = glbSQL & "vlPago, "
                glbSQL = glbSQL & "idNivel, "
                glbSQL = glbSQL & "cdContaContabil, "
                glbSQL = glbSQL & "idTipoSaudeSUS) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & idTipo
                glbSQL = glbSQL & ", " & locsnp!cdReceita.Value
                glbSQL = glbSQL & ", 0 "      'cdfuncao
                glbSQL = glbSQL & ", 0 "      'cdprograma
                glbSQL = glbSQL & ", 0 "      'dtmes
                glbSQL = glbSQL & ", 0 "      'vlmovimento
                glbSQL = glbSQL & ", 0 "      'vlLiquidado
                glbSQL = glbSQL & ", 0 "      'vlPago
                ' The values follow the column list by position, so the SUS subtype lands in
                ' idNivel while cdContaContabil and idTipoSaudeSUS both get 0; idTipo 1 rows
                ' therefore get idNivel 0, matching the delete filter.
                glbSQL = glbSQL & ", " & idSaudeSUS
                glbSQL = glbSQL & ", " & 0      'cdContaContabil
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trExecuteSQL, glbPlataforma) Then
                    sugRollback()
                    Exit Sub
                End If
            End If
            ' Clamps at 100 because the accumulated Single steps can overshoot through rounding,
            ' e.g. three steps of 33.34 sum past 100.
            If ProgressBar.Value + CSng(localertade) >= 100 Then
                ProgressBar.Value = 100
            Else
                ProgressBar.Value += CSng(localertade)
            End If
            locsnp.MoveNext()
        End While
        ' Commit happens only after every receipt is processed, so the table never keeps a partial
        ' classification from this run.
        sugCommitTrans()
        ProgressBar.Value = 0
        chkGastosSaudeReceita.FontBold = False
        chkGastosSaudeReceita.Refresh()
        locidOk = 0
    End Sub

    ''' <summary>
    ''' Health revenue rebuild that classifies receipts through clsGastosSaude, which also reads the
    ''' fonte de destinação, instead of comparing nature-code levels inline.
    ''' </summary>
    Public Sub subGastosComSaudeReceita2018()
        'Execução de SUS com recursos repassados em convênios com objeto vinculado
        Const COMANDO_EXCLUSAO As String = "DELETE From RelLRFGastosSaude Where ((idTipo = 1 and idnivel = 0) or (idtipo = 3 and idnivel in (1,2,3,4)) or (idtipo=5))"
        Dim idTipo, idTipoSaudeSUS As Short
        Dim snpReceitas As DAORecordset
        Dim tratador As clsGastosSaude
        Dim valorProgressBar As Decimal
        locidOk = 1

        'verifica se existem dados. se existir pergunta se pode sobrescrever
        If supExisteSQL("Select TOP 1 1 From RelLRFGastosSaude Where ((idTipo = 1 and idnivel = 0) or (idtipo = 3 and idnivel in (1,2,3)) or (idtipo=5))", 512, glbDatabaseMvtoODBC) _
        AndAlso locidmsg = 1 AndAlso supFMsgBox("Existem receitas cadastradas na tabela Gastos com Saúde. Todos os dados serão removidos!" & Chr(13) & "Confirma a atualização?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, 0) <> MsgBoxResult.Yes Then
            ' AndAlso short-circuits left to right, so the prompt appears only when matching rows
            ' exist and locidmsg is 1, and the routine leaves only when the answer is not Yes.
            Exit Sub
        Else
            chkGastosSaudeReceita.FontBold = True
            chkGastosSaudeReceita.Refresh()
            ' The transaction starts only on the path that proceeds, so an aborted prompt leaves
            ' no open transaction.
            sugBeginTrans()
        End If
        'Remove os registros existentes
        If supExecutaSQL(COMANDO_EXCLUSAO, 0, glbDatabaseMvtoODBC) _
        AndAlso supConsultaSQL(ObterSQLReceita(), 0, glbDatabaseMvtoODBC, snpReceitas) Then
            ' The body runs only when both the delete and the receipt query succeed; AndAlso skips
            ' the query when the delete fails. The progress step is computed the same way as in
            ' the older routine.
            If Not snpReceitas.EOF Then valorProgressBar = 100 / snpReceitas.RecordCount

            tratador = New clsGastosSaude
            ' The handler is initialised once with the exercício before the loop; each receipt
            ' then sets its nature and fonte, which must happen before any Totalizar call is
            ' asked.
            tratador.Inicializa(glbExercicio)
            While Not snpReceitas.EOF
                idTipo = 0 : idTipoSaudeSUS = 0
                tratador.NaturezaReceita = snpReceitas!cdNaturezaReceita.Value
                tratador.FonteDestinacao = snpReceitas!CODIGO_FONTE_DESTINACAO.Value
                ' Total de Impostos e de Transferências - ( somatório de todas as receitas listadas )
                'CALCULA RECEITA SAUDE RECURSOS PROPRIOS
                If tratador.TotalizarImpostoseTransferencias Then
                    idTipo = 1
                ElseIf tratador.TotalizarReceita(Receitas_Saude.Transferencias_do_SUS_Uniao) Then
                    idTipo = 3 : idTipoSaudeSUS = 1
                ElseIf tratador.TotalizarReceita(Receitas_Saude.Transferencias_do_SUS_Estados) Then
                    idTipo = 3 : idTipoSaudeSUS = 2
                ElseIf tratador.TotalizarReceita(Receitas_Saude.Transferencias_do_SUS_Municipio) Then
                    idTipo = 3 : idTipoSaudeSUS = 3
                ElseIf tratador.TotalizarReceita(Receitas_Saude.OperacoesCreditodaSaude) Then
                    ' Health credit operations are stored as idTipo 5 with subtype 0.
                    idTipo = 5
                End If
                ' inserir os registros setando os numeros zerados
                If idTipo > 0 Then
                    ' Same column layout as the older routine: the SUS subtype goes into idNivel
                    ' and idTipoSaudeSUS is written as 0.
                    If Not supExecutaSQL("INSERT INTO RelLRFGastosSaude (" _
                                                    & "idTipo, " _
                                                    & "cdReduzido, " _
                                                    & "cdFuncao, " _
                                                    & "cdPrograma, " _
                                                    & "dtMes, " _
                                                    & "vlMovimento, " _
                                                    & "vlLiquidado, " _
                                                    & "vlPago, " _
                                                    & "idNivel, " _
                                                    & "cdContaContabil, " _
                                                    & "idTipoSaudeSUS) " _
                                                    & "VALUES (" _
                                                    & idTipo _
                                                    & ", " & snpReceitas!cdReceita.Value _
                                                    & ", 0 " _
                                                    & ", 0 " _
                                                    & ", 0 " _
                                                    & ", 0 " _
                                                    & ", 0 " _
                                                    & ", 0 " _
                                                    & ", " & idTipoSaudeSUS _
                                                    & ", " & 0 _
                                                    & ", " & 0 & ")",
                                              0, glbDatabaseMvtoODBC) Then
                        sugRollback()
                        Exit Sub
                    End If
                End If
                If ProgressBar.Value + CSng(valorProgressBar) >= 100 Then
                    ProgressBar.Value = 100
                Else : ProgressBar.Value += CSng(valorProgressBar)
                End If
                snpReceitas.MoveNext()
            End While
            sugCommitTrans()
            ' Releases the handler only on the committed path.
            tratador = Nothing
            ProgressBar.Value = 0
            chkGastosSaudeReceita.FontBold = False
            chkGastosSaudeReceita.Refresh()
            locidOk = 0
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the revenue rows of RelGastosEducacao with idTipo 1, assigning each matching
    ''' receipt a level (idNivel) from its nature code and the exercício.
    ''' </summary>
    Public Sub subGastosComEducacaoReceita()

        Dim locsnp As DAORecordset
        Dim localertade As Decimal
        Dim locnatu As String = ""
        locidOk = 1

        '//Verifica se a tabela já foi carregada
        If chkgastoseducacaoReceita.Value = CheckBoxConstants.vbChecked Then
            ' Existence check limited to levels 1 and 2, used only to decide whether to prompt.
            glbSQL = "Select * From RelGastosEducacao Where idtipo = 1 and idnivel in (1,2)"
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trOpenDynaset, glbPlataforma, snpTabela) Then
                sugRollback()
                Exit Sub
            End If
            If Not snpTabela.EOF Then
                If locidmsg = 1 Then
                    If supFMsgBox("Existem receitas cadastradas na tabela Gastos com Educação. Todos os dados serão removidos!" & Chr(13) & "Confirma a atualização?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, 0) <> MsgBoxResult.Yes Then
                        snpTabela.Close()
                        Exit Sub
                    End If
                End If
            End If
            snpTabela.Close()
        End If

        chkgastoseducacaoReceita.FontBold = True
        chkgastoseducacaoReceita.Refresh()
        sugBeginTrans()
        ' Up to 2016 only levels 1 and 2 are cleared; from 2017 on the delete also covers 3, 4, 5,
        ' 6, 12, 13 and 14, the levels assigned only inside the 2017 branch below.
        If glbExercicio <= 2016 Then
            glbSQL = "DELETE From RelGastosEducacao Where idtipo = 1 and idnivel in (1,2)"
        Else
            glbSQL = "DELETE From RelGastosEducacao Where idtipo = 1 and idnivel in (1,2,3,4,5,6,12,13,14)"
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trExecuteSQL, glbPlataforma) Then
            sugRollback()
            Exit Sub
        End If
        'INICIAR OS CALCULOS
        glbSQL = "SELECT * FROM DATAVIEW_RECEITA WHERE idContaRedutora = 1"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trOpenDynaset, glbPlataforma, locsnp) Then
            sugRollback()
            Exit Sub
        End If
        If Not locsnp.EOF Then
            localertade = 100 / locsnp.RecordCount
        End If
        While Not locsnp.EOF
            Dim idTipo As Short
            Dim idNivelReceita As Short
            ' Every education revenue row is idTipo 1; idNivelReceita alone decides whether and
            ' how the receipt is stored, and 0 means it is skipped.
            idTipo = 1
            idNivelReceita = 0
            locnatu = locsnp!cdNaturezaReceita.Value
            Dim nNivel As NivelNatureza
            nNivel.um = funRetornaNivel(locnatu, 1)
            nNivel.dois = funRetornaNivel(locnatu, 2)
            nNivel.tres = funRetornaNivel(locnatu, 3)
            nNivel.quatro = funRetornaNivel(locnatu, 4)
            nNivel.cinco = funRetornaNivel(locnatu, 5)
            nNivel.seis = funRetornaNivel(locnatu, 6)
            ' Branches are tested in order and the first match wins, e.g. 1.7.2.1.1.02 has sixth
            ' level 2, so it misses the levels 8 and 2 rules and falls into the FUNDEB rule that
            ' sets level 1.
            If (nNivel.um = 1 And nNivel.dois = 1 And nNivel.tres = 1 And nNivel.quatro = 2 And (nNivel.cinco = 2 Or nNivel.cinco = 4 Or nNivel.cinco = 8)) _
            Or (nNivel.um = 1 And nNivel.dois = 1 And nNivel.tres = 1 And nNivel.quatro = 3 And nNivel.cinco = 5) Then
                ' Total de Impostos e de Transferências - ( somatório de todas as receitas abaixo )
                '1.1.1.2.2 * ficha 3, 17 e 19
                '1.1.1.2.4 * ficha 4, 18 e 20
                '1.1.1.2.8 * ficha 5, 21 e 23
                '1.1.1.3.5 * ficha 6 e 22
                idNivelReceita = 2
            ElseIf nNivel.um = 1 And nNivel.dois = 7 And nNivel.tres = 2 And nNivel.quatro = 1 And nNivel.cinco = 1 And nNivel.seis = 5 Then
                ' 1.7.2.1.1.05 * ficha 7
                '' IME renomeada em 2018
                idNivelReceita = 8
            ElseIf nNivel.um = 1 And nNivel.dois = 7 And nNivel.tres = 2 And nNivel.quatro = 1 And nNivel.cinco = 1 And (nNivel.seis = 5 Or nNivel.seis = 32) Then
                ' 1.7.2.1.1.02 + 1.7.2.1.1.65 A ficha 7 só pega a redução 02, mas somando todas as classes quando seis é diferente de Zeros ou 1.
                idNivelReceita = 2
            ElseIf nNivel.um = 1 And nNivel.dois = 7 And nNivel.tres = 2 And nNivel.quatro = 2 And nNivel.cinco = 1 And nNivel.seis = 2 Then
                ' 1.7.2.2.1.02 * ficha 9
                idNivelReceita = 8
            ElseIf nNivel.um = 1 And nNivel.dois = 9 And nNivel.tres = 1 And nNivel.quatro = 1 And (nNivel.cinco = 38 Or nNivel.cinco = 39 Or nNivel.cinco = 40) Then
                '1.9.1.1.1.38 * ficha 10, 24 e 25
                '1.9.1.1.1.39 * ficha 10, 24 e 25
                '1.9.1.1.1.40 * ficha 10, 24 e 25
                idNivelReceita = 2
            ElseIf nNivel.um = 1 And nNivel.dois = 9 And nNivel.tres = 1 And nNivel.quatro = 3 And (nNivel.cinco = 11 Or nNivel.cinco = 12 Or nNivel.cinco = 13) _
            Or (nNivel.um = 1 And nNivel.dois = 9 And nNivel.tres = 3 And nNivel.quatro = 1 And (nNivel.cinco = 11 Or nNivel.cinco = 12 Or nNivel.cinco = 13)) Then
                '1.9.1.1.3.11
                '1.9.1.1.3.12
                '1.9.1.1.3.13
                '1.9.1.3.1.11
                '1.9.1.3.1.12
                '1.9.1.3.1.13
                idNivelReceita = 2
            ElseIf nNivel.um = 1 And nNivel.dois = 7 And nNivel.tres = 2 And nNivel.quatro = 1 And nNivel.cinco = 1 And nNivel.seis = 2 Then
                '1.7.2.1.1.02R  - FUNDEB
                ' RelGastosEducacao_09
                idNivelReceita = 1
            ElseIf nNivel.um = 1 And nNivel.dois = 7 And nNivel.tres = 2 And nNivel.quatro = 1 And nNivel.cinco = 1 And nNivel.seis = 3 Then
                '1.7.2.1.1.03R  - FUNDEB
                ' RelGastosEducacao_09
                idNivelReceita = 1
            ElseIf nNivel.um = 1 And nNivel.dois = 7 And nNivel.tres = 2 And nNivel.quatro = 1 And nNivel.cinco = 1 And nNivel.seis = 4 Then
                '1.7.2.1.1.04R  - FUNDEB
                ' RelGastosEducacao_09
                idNivelReceita = 1
            ElseIf nNivel.um = 1 And nNivel.dois = 7 And nNivel.tres = 2 And nNivel.quatro = 1 And nNivel.cinco = 36 Then
                '1.7.2.1.1.36R  - FUNDEB
                ' RelGastosEducacao_09
                idNivelReceita = 1
            ElseIf nNivel.um = 1 And nNivel.dois = 7 And nNivel.tres = 2 And nNivel.quatro = 2 And nNivel.cinco = 1 And (nNivel.seis = 1 Or nNivel.seis = 4) Then
                '1.7.2.2.1.01R  - FUNDEB
                '1.7.2.2.1.04R  - FUNDEB
                ' RelGastosEducacao_09
                idNivelReceita = 1
            ElseIf glbExercicio >= 2017 Then
                'isso aqui deveria estar acima. ficava 2016 -2017
                If nNivel.um = 1 And nNivel.dois = 7 And nNivel.tres = 2 And nNivel.quatro = 1 And nNivel.cinco = 35 And nNivel.seis = 1 Then
                    ' 1.7.2.1.1.35.01* ficha 12, 36, 37, 38 e 39
                    idNivelReceita = 3
                ElseIf nNivel.um = 1 And nNivel.dois = 7 And nNivel.tres = 2 And nNivel.quatro = 1 And nNivel.cinco = 35 And nNivel.seis = 2 Then
                    ' 1.7.2.1.1.35.02* ficha 12, 36, 37, 38 e 39
                    idNivelReceita = 12
                ElseIf nNivel.um = 1 And nNivel.dois = 7 And nNivel.tres = 2 And nNivel.quatro = 1 And nNivel.cinco = 35 And nNivel.seis = 3 Then
                    ' 1.7.2.1.1.35.03* ficha 12, 36, 37, 38 e 39
                    idNivelReceita = 13
                ElseIf nNivel.um = 1 And nNivel.dois = 7 And nNivel.tres = 2 And nNivel.quatro = 1 And nNivel.cinco = 35 And nNivel.seis = 4 Then
                    ' 1.7.2.1.1.35.04* ficha 12, 36, 37, 38 e 39
                    idNivelReceita = 14
                ElseIf nNivel.um = 1 And nNivel.dois = 7 And nNivel.tres = 2 And nNivel.quatro = 1 And nNivel.cinco = 35 And nNivel.seis = 99 Then
                    ' 1.7.2.1.1.35.99* ficha 12, 36, 37, 38 e 39
                    idNivelReceita = 4
                ElseIf nNivel.um = 1 And nNivel.dois = 7 And nNivel.tres = 6 And nNivel.quatro = 1 And nNivel.cinco = 2 _
                    Or nNivel.um = 1 And nNivel.dois = 7 And nNivel.tres = 6 And nNivel.quatro = 2 And nNivel.cinco = 2 _
                    Or nNivel.um = 1 And nNivel.dois = 7 And nNivel.tres = 6 And nNivel.quatro = 3 And nNivel.cinco = 2 _
                    Or nNivel.um = 2 And nNivel.dois = 4 And nNivel.tres = 7 And nNivel.quatro = 1 And nNivel.cinco = 2 _
                    Or nNivel.um = 2 And nNivel.dois = 4 And nNivel.tres = 7 And nNivel.quatro = 2 And nNivel.cinco = 2 _
                    Or nNivel.um = 2 And nNivel.dois = 4 And nNivel.tres = 7 And nNivel.quatro = 3 And nNivel.cinco = 2 Then
                    '1.7.6.1.1.02 * ficha 26
                    '1.7.6.2.1.02 * ficha 26
                    '1.7.6.3.1.02 * ficha 26
                    '2.4.7.1.1.02 * ficha 26
                    '2.4.7.2.1.02 * ficha 26
                    '2.4.7.3.1.02 * ficha 26
                    idNivelReceita = 5
                ElseIf nNivel.um = 2 And nNivel.dois = 1 And nNivel.tres = 1 And nNivel.quatro = 4 And nNivel.cinco = 1 _
                    Or nNivel.um = 2 And nNivel.dois = 1 And nNivel.tres = 2 And nNivel.quatro = 3 And nNivel.cinco = 1 Then
                    '2.1.1.4.1.1 * ficha 40 e 41
                    '2.1.2.3.1.1 * ficha 40 e 41
                    idNivelReceita = 6
                End If
            End If
            If idNivelReceita = 2 And locsnp!cdReceita.Value = 49 Then
                ' aqui não entendi 
                idTipo = idTipo
            End If
            ' inserir os registros setando os numeros zerados
            If idNivelReceita > 0 Then
                ' The lookup keys on idTipo, unidade gestora and receipt code but not on idNivel,
                ' so a row surviving the delete at an uncleared level, or one inserted earlier in
                ' this run, blocks a new insert for the same receipt.
                glbSQL = "SELECT * FROM RelGastosEducacao"
                glbSQL = glbSQL & " WHERE idTipo = " & idTipo
                glbSQL = glbSQL & " AND cdUnidadeGestora = " & locsnp!cdUnidadeGestora.Value
                glbSQL = glbSQL & " AND cdReduzido = " & locsnp!cdReceita.Value
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trOpenDynaset, glbPlataforma) Then
                    sugRollback()
                    Exit Sub
                End If
                ' The lookup result is read through glbSnapShot because no recordset was passed to
                ' the call above.
                If glbSnapShot.EOF Then
                    ' Unlike the health table, education rows also carry the unidade gestora and a
                    ' zero forecast and teaching type.
                    glbSQL = "INSERT INTO RelGastosEducacao ("
                    glbSQL = glbSQL & "idTipo, "
                    glbSQL = glbSQL & "cdUnidadeGestora, "
                    glbSQL = glbSQL & "cdReduzido, "
                    glbSQL = glbSQL & "cdFuncao, "
                    glbSQL = glbSQL & "cdPrograma, "
                    glbSQL = glbSQL & "dtMes, "
                    glbSQL = glbSQL & "VlMovimento, "
                    glbSQL = glbSQL & "VlLiquidado, "
                    glbSQL = glbSQL & "VlPago, "
                    glbSQL = glbSQL & "VlPrevisao, "
                    glbSQL = glbSQL & "cdContaContabil, "
                    glbSQL = glbSQL & "idTipoEnsino, "
                    glbSQL = glbSQL & "idNivel) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & idTipo
                    glbSQL = glbSQL & ", " & locsnp!cdUnidadeGestora.Value
                    glbSQL = glbSQL & ", " & locsnp!cdReceita.Value
                    glbSQL = glbSQL & ", 0 "      'cdfuncao
                    glbSQL = glbSQL & ", 0 "      'cdprograma
                    glbSQL = glbSQL & ", 0 "      'dtmes
                    glbSQL = glbSQL & ", 0 "      'vlmovimento
                    glbSQL = glbSQL & ", 0 "      'vlLiquidado
                    glbSQL = glbSQL & ", 0 "      'vlPago
                    glbSQL = glbSQL & ", 0 "      'vlprevisao
                    glbSQL = glbSQL & ", 0 "      'cdContaContabil
                    glbSQL = glbSQL & ", 0 "      'idTipoEnsino
                    ' The level goes into the last column, idNivel, which is the column the delete
                    ' filters on.
                    glbSQL = glbSQL & ", " & idNivelReceita
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.trExecuteSQL, glbPlataforma) Then
                        sugRollback()
                        Exit Sub
                    End If
                Else
                    glbSnapShot.Close()
                End If
            End If
            ' Same clamped progress step as the health routine.
            If ProgressBar.Value + CSng(localertade) >= 100 Then
                ProgressBar.Value = 100
            Else
                ProgressBar.Value += CSng(localertade)
            End If
            locsnp.MoveNext()
        End While
        ' Commit only after all receipts; any failed statement above rolls back and exits with
        ' locidOk still set to 1.
        sugCommitTrans()
        ProgressBar.Value = 0
        chkgastoseducacaoReceita.FontBold = False
        chkgastoseducacaoReceita.Refresh()
        locidOk = 0
    End Sub

End Class
