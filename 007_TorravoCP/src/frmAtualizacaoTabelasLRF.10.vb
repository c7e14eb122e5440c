' Rebuilds two groups of LRF report rows inside database transactions. The first group is the
' primary and nominal result targets, stored as levels 98 and 99 of RelLRFResultadoNominal and
' read from the LDO tables. The second is the RPPS transfer accounts of
' RelLrfRecDespPrevidenciarias, read from the chart of accounts. Every routine follows the same
' sequence: when its checkbox is ticked it looks for existing rows and, if locidmsg is 1, asks the
' user before overwriting; it then bolds the checkbox, opens a transaction, deletes the old rows,
' inserts the new ones and commits. locidOk is set to 1 on entry and reset to 0 only after the
' commit, so a caller can tell whether the routine finished.
Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dados
Partial Public Class frmAtualizacaoTabelasLRF
    Inherits SUControls.SUForm

#Region "Metas Orçamentárias"
    ''' <summary>
    ''' Older path for the result targets. It reads the cdRelatorio 1 descriptions of the movement
    ''' year and runs one lookup per description. The latest value for cdNivel1 5 is written as
    ''' level 98 and the value for the other level as level 99.
    ''' </summary>
    Public Sub subMetasFiscaisLDO()

        Dim snpTemp As DAORecordset
        Dim locValor As Decimal
        Dim locValor98_2016 As Decimal
        Dim locValor99_2016 As Decimal

        'Gravar Metas Orçamentárias (Resultados Nomimal e Primário)
        locidOk = 1
        ' The existence check and the confirmation only run when the checkbox is ticked, and
        ' answering No leaves locidOk at 1 with nothing changed. The delete and inserts below run
        ' whether the checkbox is ticked or not.
        If chkMetasLDO.Value = VBRUN.CheckBoxConstants.vbChecked Then
            glbSQL = "Select * From RelLRFResultadoNominal" & _
                     " Where idPoder = 1 And cdEntidade = 0" & _
                     " And idNivel In (98,99)"

            If Not supCreateRecordset((glbSQL), 0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                                  TipoRecordset.rsORASnapshot, glbPlataforma, snpTabela) Then
                sugRollback()
                Exit Sub
            End If

            If Not snpTabela.EOF Then
                If locidmsg = 1 Then
                    If supFMsgBox("Existem registros cadastrados de Resultado Primário e Nominal. Todos estes dados serão removidos!" & _
                                 Chr(13) & "Confirma a atualização?", vbYesNo + vbQuestion, 0) <> vbYes Then
                        snpTabela.Close()
                        Exit Sub
                    End If
                End If
            End If
            snpTabela.Close()
        End If

        chkMetasLDO.FontBold = True
        chkMetasLDO.Refresh

        ' The delete and both inserts share this transaction, so any failed statement below also
        ' rolls back the removal of the old rows.
        sugBeginTrans()

        'Apagar registros na tabela de Resultados Nominal e Primário
        glbSQL = "DELETE From RelLRFResultadoNominal" & _
                 " Where idPoder = 1 And cdEntidade = 0" & _
                 " And idNivel In (98,99)"

        If Not supCreateRecordset((glbSQL), 0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                              TipoRecordset.rsOpenDynaset, glbPlataforma) Then
            sugRollback()
            Exit Sub
        End If

        ' Both values start at 0, so a level with no matching LDOTabelaResultado row is still
        ' inserted, with vlMes 0.
        locValor98_2016 = 0
        locValor99_2016 = 0
        glbSQL = "Select * From LDOTabelaDescricao 
                       where cdRelatorio = 1 
                         AND dtAnoReferencia = " & Year(glbDtMovimento) & "
                         AND cdNivel1 IN (5,6) 
                         AND cdNivel2 = 0 
                         AND cdNivel3 = 0 
                         AND cdNivel4 = 0 
                         AND cdNivel5 = 0 
                         AND cdNivel6 = 0 
                         AND cdNivel7 = 0 
                         AND cdNivel8 = 0"

        If Not supCreateRecordset((glbSQL), 0, glbDataBasePA, glbDataBasePAODBC,
                              TipoRecordset.rsORASnapshot, glbPlataforma, snpTemp) Then
            sugRollback()
            Exit Sub
        End If

        Do While Not snpTemp.EOF
            'Resultado Primário
            glbSQL = "SELECT vlPrevisto FROM LDOTabelaResultado"
            glbSQL = glbSQL & " WHERE dtAnoReferencia = " & snpTemp("DtAnoReferencia").Value
            glbSQL = glbSQL & " AND dtAno = " & snpTemp("DtAnoReferencia").Value
            glbSQL = glbSQL & " AND cdNivel1 = " & snpTemp("CdNivel1").Value
            glbSQL = glbSQL & " AND cdNivel2 = 0"
            glbSQL = glbSQL & " AND cdNivel3 = 0"
            glbSQL = glbSQL & " AND cdNivel4 = 0"
            glbSQL = glbSQL & " AND cdNivel5 = 0"
            glbSQL = glbSQL & " AND cdNivel6 = 0"
            glbSQL = glbSQL & " AND cdNivel7 = 0"
            glbSQL = glbSQL & " AND cdNivel8 = 0"
            ' Descending sqApuracao puts the most recent apuração first, and only that first row
            ' is read below.
            glbSQL = glbSQL & " ORDER BY sqApuracao DESC"
            ' No output recordset is passed here; the result is read back from glbSnapShot in the
            ' lines that follow.
            If Not supCreateRecordset((glbSQL), 0, glbDataBasePA, glbDataBasePAODBC,
                                  TipoRecordset.rsORASnapshot, glbPlataforma) Then
                sugRollback()
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                ' cdNivel1 5 feeds level 98, and any other value (only 6, given the description
                ' query) feeds level 99.
                If snpTemp("CdNivel1").Value = 5 Then
                    locValor98_2016 = glbSnapShot("vlPrevisto").Value
                Else
                    locValor99_2016 = glbSnapShot("vlPrevisto").Value
                End If
            Else
                glbSnapShot.Close()
            End If

            snpTemp.MoveNext
        Loop
        snpTemp.Close()

        glbSQL = "INSERT INTO RelLRFResultadoNominal ("
        glbSQL = glbSQL & "cdEntidade, "
        glbSQL = glbSQL & "idPoder, "
        glbSQL = glbSQL & " idNivel, "
        glbSQL = glbSQL & " dtMesMovimento, "
        glbSQL = glbSQL & " cdGrupoContabil, "
        glbSQL = glbSQL & " vlMes) "
        glbSQL = glbSQL & "VALUES ("
        glbSQL = glbSQL & CStr(0)
        glbSQL = glbSQL & ", 1"
        glbSQL = glbSQL & ", 98"
        glbSQL = glbSQL & ", 0"
        glbSQL = glbSQL & ", 0"
        ' The amount is converted by supConverteNumeroFormatoAmericano before being appended,
        ' because it goes straight into the SQL text as a literal.
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValor98_2016)
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset((glbSQL), 0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                              TipoRecordset.rsOpenDynaset, glbPlataforma) Then
            ' On an insert failure the progress bar and the bold checkbox are reset before rolling
            ' back. The earlier failure paths roll back without resetting them.
            ProgressBar.Value = 0

            chkMetasLDO.FontBold = False
            chkMetasLDO.Refresh

            sugRollback()
            Exit Sub
        End If

        'Resultado Nominal
        glbSQL = "INSERT INTO RelLRFResultadoNominal ("
        glbSQL = glbSQL & "cdEntidade, "
        glbSQL = glbSQL & "idPoder, "
        glbSQL = glbSQL & " idNivel, "
        glbSQL = glbSQL & " dtMesMovimento, "
        glbSQL = glbSQL & " cdGrupoContabil, "
        glbSQL = glbSQL & " vlMes) "
        glbSQL = glbSQL & "VALUES ("
        glbSQL = glbSQL & CStr(0)
        glbSQL = glbSQL & ", 1"
        glbSQL = glbSQL & ", 99"
        glbSQL = glbSQL & ", 0"
        glbSQL = glbSQL & ", 0"
        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locValor99_2016)
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset((glbSQL), 0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                              TipoRecordset.rsOpenDynaset, glbPlataforma) Then
            ProgressBar.Value = 0

            chkMetasLDO.FontBold = False
            chkMetasLDO.Refresh
            sugRollback()
            Exit Sub
        End If

        ProgressBar.Value = 100
        sugCommitTrans()

        ProgressBar.Value = 0
        chkMetasLDO.FontBold = False
        chkMetasLDO.Refresh

        ' Reached only after the commit, marking the update as completed for the caller.
        locidOk = 0
    End Sub
#End Region

    ''' <summary>
    ''' Current path for the same targets. A single query over the cdRelatorio 6 descriptions
    ''' returns each description together with its vlPrevisto. Each returned row then becomes one
    ''' RelLRFResultadoNominal level, numbered from 98 upwards.
    ''' </summary>
    Public Sub subGravarMetasFiscaisLDO()

        Dim snpTemp As DAORecordset
        Dim locValor As Decimal
        Dim sql As String

        'Gravar Metas Orçamentárias (Resultados Nomimal e Primário)
        locidOk = 1
        If chkMetasLDO.Value = VBRUN.CheckBoxConstants.vbChecked Then
            If Not supCreateRecordset("Select * From RelLRFResultadoNominal Where idPoder = 1 and cdEntidade = 0 and idNivel IN (98,99)", 0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                                  TipoRecordset.rsORASnapshot, glbPlataforma, snpTabela) Then
                sugRollback()
                Exit Sub
            End If

            If Not snpTabela.EOF Then
                If locidmsg = 1 Then
                    If supFMsgBox("Existem registros cadastrados de Resultado Primário e Nominal. Todos estes dados serão removidos!" &
                                 Chr(13) & "Confirma a atualização?", vbYesNo + vbQuestion, 0) <> vbYes Then
                        snpTabela.Close()
                        Exit Sub
                    End If
                End If
            End If
            snpTabela.Close()
        End If


        chkMetasLDO.FontBold = True
        chkMetasLDO.Refresh

        sugBeginTrans()

        'Apagar registros na tabela de Resultados Nominal e Primário
        If supExecutaSQL("DELETE From RelLRFResultadoNominal Where idPoder = 1 and cdEntidade = 0 and idNivel IN (98,99)",
                         TipoExecutaSQL.exSQL, glbDatabaseMvtoODBC) = False Then
            sugRollback()
            Exit Sub
        End If

        ' The correlated subquery matches all eight levels and keeps the value whose sqApuracao
        ' equals the highest sqApuracao recorded for the year. That maximum is taken over the
        ' whole table for the year, not per level, and COALESCE turns a missing value into 0.
        ' ROW_NUMBER numbers the rows by cdNivel1 for the level mapping below.
        sql = "SELECT *, ROW_NUMBER() OVER (ORDER BY cdNivel1) nrReg,
                COALESCE((SELECT vlPrevisto
                   FROM LDOTabelaResultado LR
                  WHERE dtAnoReferencia = {0}
	                AND dtAno =  {0}
	                AND LR.cdNivel1 = LD.cdNivel1
	                AND LR.cdNivel2 = LD.cdNivel2
	                AND LR.cdNivel3 = LD.cdNivel3
	                AND LR.cdNivel4 = LD.cdNivel4
	                AND LR.cdNivel5 = LD.cdNivel5
	                AND LR.cdNivel6 = LD.cdNivel6
	                AND LR.cdNivel7 = LD.cdNivel7
	                AND LR.cdNivel8 = LD.cdNivel8
                    AND LR.sqApuracao = (SELECT MAX(sqApuracao) FROM LDOTabelaResultado SQ 
                    WHERE SQ.dtAnoReferencia =  {0} 
	                  AND SQ.dtAno =  {0})
	                ), 0) vlPrevisto
                 FROM LDOTabelaDescricao LD
                WHERE LD.cdRelatorio = 6
	              AND LD.dtAnoReferencia = {0}
	              AND LD.cdNivel1 IN (5, 6) AND LD.cdNivel2 = 0
                  ORDER BY LD.cdNivel1, LD.cdnivel2, LD.cdnivel3, LD.cdnivel4, LD.cdNivel5"

        ' Every {0} placeholder receives the same year, taken from glbDtMovimento, so descriptions
        ' and results are matched within one reference year.
        sql = String.Format(sql, Year(glbDtMovimento))
        If supConsultaSQL((sql), 0, glbDataBasePAODBC, snpTemp) = False Then
            sugRollback()
            Exit Sub
        End If

        While Not snpTemp.EOF
            ' nrReg 1 becomes level 98 and nrReg 2 becomes level 99. With two rows (cdNivel1 5
            ' then 6) this gives the same levels as the older routine, while any further row would
            ' get 100, 101 and so on.
            Dim nrReg As Integer = 97 + snpTemp("nrReg").Value

            ' The template stops after the last comma. The formatted amount and the closing
            ' parenthesis are appended afterwards, so the amount never passes through
            ' String.Format.
            Dim sqlInsert = "INSERT INTO RelLRFResultadoNominal (
                          cdEntidade, 
                          idPoder, 
                          idNivel, 
                          dtMesMovimento, 
                          cdGrupoContabil, 
                          vlMes) 
                          VALUES (
                          0
                          , 1
                          , {0}
                          , 0
                          , 0
                          , "

            sqlInsert = String.Format(sqlInsert, nrReg)
            sqlInsert = sqlInsert & supConverteNumeroFormatoAmericano(snpTemp("vlPrevisto").Value)

            ' A failed insert resets the progress bar and checkbox and rolls back, so the deleted
            ' levels come back.
            If supExecutaSQL(sqlInsert & ")", TipoExecutaSQL.exSQL,
                             glbDatabaseMvtoODBC) = False Then
                ProgressBar.Value = 0

                chkMetasLDO.FontBold = False
                chkMetasLDO.Refresh
                sugRollback()
                Exit Sub
            End If

            snpTemp.MoveNext()
        End While
        snpTemp.Close()

        ProgressBar.Value = 100

        sugCommitTrans()

        ProgressBar.Value = 0
        chkMetasLDO.FontBold = False
        chkMetasLDO.Refresh

        locidOk = 0
    End Sub

    ''' <summary>
    ''' Rebuilds the RPPS transfer rows of RelLrfRecDespPrevidenciarias (idTipo 6 and 8, cdConta 1
    ''' to 4). The source is the analytic accounts of ContaContabil whose level code starts with one
    ''' of six prefixes. One row with zero amounts is written per account.
    ''' </summary>
    Public Sub repassesRecebidosRPPS_2013()
        Dim snpContaContabil As DAORecordset
        Dim locValor As Decimal
        Dim locIncrementoProgressBar As Decimal
        Dim locTipo As Short
        Dim locCategoria As Short
        Dim locConta As Short
        Dim locCodigo As Double

        'Verificar se a tabela já possui registros
        locidOk = 1
        ' Same check-and-confirm step as the result routines; declining leaves locidOk at 1 and
        ' the table unchanged.
        If chkrepassesRecebidosRPPS.Value = VBRUN.CheckBoxConstants.vbChecked Then
            glbSQL = "Select * From RelLrfRecDespPrevidenciarias" & _
                     " Where idTipo IN (6,8) and cdconta >= 1 and cdconta <= 4"

            If Not supCreateRecordset((glbSQL), 0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                                  TipoRecordset.rsORASnapshot, glbPlataforma, snpTabela) Then
                sugRollback()
                Exit Sub
            End If

            If Not snpTabela.EOF Then
                If locidmsg = 1 Then
                    If supFMsgBox("Existem contas contábeis cadastradas na tabela Repasses Previdenciários. Todos os dados serão removidos!" & _
                                 Chr(13) & "Confirma a atualização?", vbYesNo + vbQuestion, 0) <> vbYes Then
                        snpTabela.Close()
                        Exit Sub
                    End If
                End If
            End If
            snpTabela.Close()
        End If

        chkrepassesRecebidosRPPS.FontBold = True
        chkrepassesRecebidosRPPS.Refresh

        ' The delete and all the inserts of the loop share this transaction.
        sugBeginTrans()

        'Apagar registros na tabela de Repasses Previdenciários, especifico para algumas contas contábeis

        glbSQL = "DELETE From RelLrfRecDespPrevidenciarias" & _
                 " Where idTipo IN (6, 8) and cdconta >= 1 and cdconta <= 4"

        If Not supCreateRecordset((glbSQL), 0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                              TipoRecordset.rsOpenDynaset, glbPlataforma) Then
            sugRollback()
            Exit Sub
        End If


        'Para algumas UFs e Audesp, obter Repasses Recebidos da CCi - SA
        If glbTipoInstituicao = 1 Then
            ' Institution type 1 reads accounts only for the listed states or when Audesp is in
            ' use. Other institution types always read them through the outer Else branch below.
            If glbUFPrefeitura = "RS" Or glbUFPrefeitura = "PA" Or glbUFPrefeitura = "ES" Or
               glbUFPrefeitura = "SC" Or glbUFPrefeitura = "RO" Or glbUsaAudesp = True Then
                glbSQL = "Select cdContaContabil,cdNivelContabil,dsContaContabil From ContaContabil "
                glbSQL = glbSQL & " WHERE "
                glbSQL = glbSQL & " (cdNivelContabil LIKE '612170202%' OR"
                glbSQL = glbSQL & "  cdNivelContabil LIKE '612170201%' OR"
                glbSQL = glbSQL & "  cdNivelContabil LIKE '612170203%' OR"
                glbSQL = glbSQL & "  cdNivelContabil LIKE '612170101%' OR"
                glbSQL = glbSQL & "  cdNivelContabil LIKE '612170102%' OR"
                glbSQL = glbSQL & "  cdNivelContabil LIKE '612170103%' )"
                glbSQL = glbSQL & " AND idContaContabil = 'A'"
                ' locCdUG is pasted into the IN list as it stands, and accounts bound to UG 9999
                ' are taken as well.
                glbSQL = glbSQL & " AND (cdUGVinculada IN (" & locCdUG & ")"
                glbSQL = glbSQL & " OR cdUGVinculada = 9999)"

                If Not supCreateRecordset((glbSQL), 0, glbDatabaseCP, glbDataBaseCPODBC,
                                      TipoRecordset.rsORASnapshot, glbPlataforma, snpContaContabil) Then
                    sugRollback()
                    Exit Sub
                End If
            Else
                'UF Mato Grosso e outras não necessitam tratamento diferenciado
                glbSQL = "Select top 0 * From RPPSContaContabil"
                ' Top 0 returns an empty recordset, so for these states the loop writes nothing
                ' and the commit only keeps the delete.
                If Not supCreateRecordset((glbSQL), 0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                                      TipoRecordset.rsORASnapshot, glbPlataforma, snpContaContabil) Then
                    sugRollback()
                    Exit Sub
                End If
            End If
        Else
            glbSQL = "Select cdContaContabil,cdNivelContabil,dsContaContabil From ContaContabil "
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & " (cdNivelContabil LIKE '612170202%' OR"
            glbSQL = glbSQL & "  cdNivelContabil LIKE '612170201%' OR"
            glbSQL = glbSQL & "  cdNivelContabil LIKE '612170203%' OR"
            glbSQL = glbSQL & "  cdNivelContabil LIKE '612170101%' OR"
            glbSQL = glbSQL & "  cdNivelContabil LIKE '612170102%' OR"
            glbSQL = glbSQL & "  cdNivelContabil LIKE '612170103%' )"
            glbSQL = glbSQL & " AND idContaContabil = 'A'"
            glbSQL = glbSQL & " AND (cdUGVinculada IN (" & locCdUG & ")"
            glbSQL = glbSQL & " OR cdUGVinculada = 9999)"

            If Not supCreateRecordset((glbSQL), 0, glbDatabaseCP, glbDataBaseCPODBC,
                                  TipoRecordset.rsORASnapshot, glbPlataforma, snpContaContabil) Then
                sugRollback()
                Exit Sub
            End If
        End If


        ' The step is only computed when rows exist, which keeps RecordCount from being a zero
        ' divisor. For example, 8 accounts give steps of 12.5.
        If Not snpContaContabil.EOF Then
            locIncrementoProgressBar = 100 / snpContaContabil.RecordCount
        End If

        Do While Not snpContaContabil.EOF

            'Montar o código da conta
            locTipo = 0
            locCategoria = 0
            locConta = 0
            ' Val of the first nine characters gives the prefix as a number. For example,
            ' '612170201…' yields 612170201, which maps to idTipo 6, category 2.
            locCodigo = Val(Mid(CStr(snpContaContabil("cdNivelContabil").Value), 1, 9))

            ' Prefixes 6121702xx give idTipo 6 and prefixes 6121701xx give idTipo 8. The last
            ' digit (1, 2 or 3) is the category, and locConta stays 0 in every branch.
            If locCodigo = 612170202 Then '1- Intra Orçamentária
                locTipo = 6
                locCategoria = 1
                locConta = 0
            ElseIf locCodigo = 612170201 Then '2- Inter Orçamentária
                locTipo = 6
                locCategoria = 2
                locConta = 0
            ElseIf locCodigo = 612170203 Then '3- Passivos Reconhecidos
                locTipo = 6
                locCategoria = 3
                locConta = 0
            ElseIf locCodigo = 612170101 Then
                locTipo = 8
                locCategoria = 1
                locConta = 0
            ElseIf locCodigo = 612170102 Then
                locTipo = 8
                locCategoria = 2
                locConta = 0
            ElseIf locCodigo = 612170103 Then
                locTipo = 8
                locCategoria = 3
                locConta = 0
            End If

            ' An account whose prefix matched none of the six codes keeps category 0 and is
            ' skipped.
            If locCategoria > 0 Then

                'Gravar contas Intra Orçamentárias, Inter Orçamentárias e Passivos Reconhecidos
                glbSQL = "INSERT INTO RelLrfRecDespPrevidenciarias ("
                glbSQL = glbSQL & "idTipo, "
                glbSQL = glbSQL & "cdConta, "
                glbSQL = glbSQL & "cdCategoria, "
                glbSQL = glbSQL & "idConta, "
                glbSQL = glbSQL & "dtAno, "
                glbSQL = glbSQL & "dtMes, "
                glbSQL = glbSQL & "vlPrevisto, "
                glbSQL = glbSQL & "vlAtualizado, "
                glbSQL = glbSQL & "vlRealizado, "
                glbSQL = glbSQL & "vlEmpenhado, "
                glbSQL = glbSQL & "idNaturezaDespesa, "
                glbSQL = glbSQL & "idNaturezaReceita) "
                glbSQL = glbSQL & "VALUES ("
                ' Values follow the column list: the category goes to cdConta (inside the 1 to 4
                ' range the delete clears) and the account code goes to cdCategoria. Every amount,
                ' as well as the year and the month, starts at 0.
                glbSQL = glbSQL & CStr(locTipo)
                glbSQL = glbSQL & ", " & CStr(locCategoria)
                glbSQL = glbSQL & ", " & snpContaContabil("cdContaContabil").Value
                glbSQL = glbSQL & ", " & CStr(locConta)
                glbSQL = glbSQL & ", 0 "
                glbSQL = glbSQL & ", 0 "
                glbSQL = glbSQL & ", 0 "
                glbSQL = glbSQL & ", 0 "
                glbSQL = glbSQL & ", 0 "
                glbSQL = glbSQL & ", 0 "
                glbSQL = glbSQL & ", 0 "
                glbSQL = glbSQL & ", 0 "
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset((glbSQL), 0, glbDatabaseMvto, glbDatabaseMvtoODBC,
                                      TipoRecordset.rsOpenDynaset, glbPlataforma) Then
                    sugRollback()
                    Exit Sub
                End If
            End If

            ' The bar is capped at 100 because the accumulated fractional steps can add up past
            ' it.
            If ProgressBar.Value + locIncrementoProgressBar >= 100 Then
                ProgressBar.Value = 100
            Else
                ProgressBar.Value = ProgressBar.Value + locIncrementoProgressBar
            End If

            snpContaContabil.MoveNext
        Loop

        ' Committed only after every account has been processed; any failed insert has already
        ' rolled back and left the routine.
        sugCommitTrans()

        ProgressBar.Value = 0
        chkrepassesRecebidosRPPS.FontBold = False
        chkrepassesRecebidosRPPS.Refresh
        locidOk = 0
    End Sub
End Class
