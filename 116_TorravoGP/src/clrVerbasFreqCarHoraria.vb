' Keeps five lists of payroll verba codes (carga horária, diárias, salário contratual, horas
' extras and abate teto). Each list lives in a typQualquer array that backs a virtual grid on its
' own tab of SSTabVerbas. LeituraTCE fills the arrays from the PELDEVEX tables and ends each list
' with a blank entry row. The grids read cell text through the _Fetch handlers and hand edits to
' the _CellValidate handlers, which look codes up with Procuraverba and refuse duplicates. Loops
' and grid rows start at 1 and each grid's row count equals its array's upper bound, so index 0
' stays empty. sbbButtonBar_Grava empties and refills every table in one transaction,
' sbbButtonBar_Exclui empties all five, and the shared flag locMudaForcado lets code switch tabs
' without SSTabVerbas_Click adding a row.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

''' <summary>
''' The public Subs are named after a control and one of its events (Form_Load,
''' tgrDiariasPELDEVEX_Fetch and so on). They carry user actions into the private helpers, which
''' keep each array and its grid's row count in step.
''' </summary>
Public Class clrVerbasFreqCarHoraria
    Inherits SULibrary.SUControlador
    Private locResponsExiste As Short
    Private locPessoaIndicada As Short
    Private locLogradouroAnt As Short
    Private locCdProcesso As Short
    Private LocCdPaisLogradouro As Short
    Private LocCdUFLogradouro As Short
    Private LocNrSegmento As Short
    Private loccdLogradouro As Double
    Private loccdBairro As Double
    Private locNmLogradouro As String
    Private locLen As Short
    Private loccdPais As Short
    Private loccdUF As Short
    Private loccdCidade As Double
    Private loccdPaisAnt As Short
    Private loccdUFAnt As Short
    ''' <summary>
    ''' Class-level counter used by the duplicate-code scans in the CellValidate handlers;
    ''' LeituraTCE declares a local x of its own, a recordset, which hides this field inside that
    ''' method.
    ''' </summary>
    Private x As Short
    Private loccdCidadeAnt As Double
    Private locsgUFAnt As String
    Private SnpInstalacao As VBLibrary.DAORecordset
    Private snpEmpresa As VBLibrary.DAORecordset
    Private locUF As New VBLibrary.VB6FixedString(2)

    ''' <summary>
    ''' Carga horária rows. campo1 holds the verba code, campo2 the description from Procuraverba,
    ''' campo3 the indicator label and campo4 the hours per plantão. Shown by tgrCargHorariaPELDEVEX
    ''' on tab 0 and saved to PELDEVEXFrequenciaCarga.
    ''' </summary>
    Private locTabelaAtivoRel() As typQualquer
    Private locCdEntidade As Short
    ''' <summary>
    ''' Diárias rows on tab 1. campo1 holds the code and campo2 the description. campo3 holds the
    ''' indicator, either as the label "Valor Integral"/"Valor Mensal" or, once Grava has run, as
    ''' the stored code "VI"/"VM".
    ''' </summary>
    Private locVerbasDiarias() As typQualquer
    ''' <summary>
    ''' Salário contratual rows on tab 2, with the same three fields as the diárias list, saved to
    ''' PELDEVEXVerbasSalarioContratual.
    ''' </summary>
    Private locVerbasSalario() As typQualquer
    ''' <summary>
    ''' Horas extras rows on tab 3, with the same three fields, saved to PELDEVEXVerbasHoraExtra.
    ''' </summary>
    Private locVerbasExtras() As typQualquer
    ''' <summary>
    ''' Abate teto rows on tab 4, with the same three fields, saved to PELDEVEXVerbasAbateTeto.
    ''' </summary>
    Private locVerbasAbateTeto() As typQualquer
    ''' <summary>
    ''' Set just before code changes SSTabVerbas.Tab. When SSTabVerbas_Click next runs it clears the
    ''' flag and returns without adding a blank row, so validators and save routines can jump to a
    ''' tab without growing its list.
    ''' </summary>
    Private locMudaForcado As Boolean

    ''' <summary>
    ''' Tab indexes map to grids: 0 carga horária, 1 diárias, 2 salário, 3 horas extras, 4 abate
    ''' teto. Grava, SSTabVerbas_Click and every validator rely on this mapping when they jump to a
    ''' tab.
    ''' </summary>
    Public WithEvents SSTabVerbas As SUControls.ISUSSTab
    Public WithEvents tgrCargHorariaPELDEVEX As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents tgrDiariasPELDEVEX As SUControls.ISUGrid
    Public WithEvents tgrSalarioPELDEVEX As SUControls.ISUGrid
    Public WithEvents tgrExtrasPELDEVEX As SUControls.ISUGrid
    Public WithEvents trgAbateTetoTCERO As SUControls.ISUGrid

    ''' <summary>
    ''' Hands the form to the SUControlador base; the arrays and grids are prepared later, in
    ''' Form_Load.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Public Sub Form_Activate()
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento do evento Form_Activate(aternar foco)
        '---------------------------------------------------------

        Try
            ' Raised before the tab change so that, if the change fires SSTabVerbas_Click, that
            ' handler returns at once instead of appending another blank row.
            locMudaForcado = True
            SSTabVerbas.Tab = 0

            ' After LeituraTCE the last array element is the blank entry row, so the cursor starts
            ' there in the verba column.
            tgrCargHorariaPELDEVEX.RowIndex = UBound6(locTabelaAtivoRel, 1)
            tgrCargHorariaPELDEVEX.ColumnIndex = 1
            ' Gives focus back to the carga grid at the row and column set just above.
            supVoltaCampo(tgrCargHorariaPELDEVEX)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub sbbButtonBar_Exclui()
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Excluir registro banco de dados(verificar se existe
        '        em alguma tabela, excluir, exibir valores excluidos)
        '---------------------------------------------------------

        Try
            ' Nothing is deleted unless the user answers Yes; any other answer leaves tables and
            ' grids untouched.
            If supFMsgBox("Confirma a exclusão ?", vbYesNo + vbQuestion, 0) <> vbYes Then Exit Sub

            ' The hourglass is reset on every way out: directly on the authorization failure
            ' below, otherwise in the Finally block.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Verifica autorizaçao do usuario para deletar registro
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            'inicia transaçao
            supBeginTrans()

            'deleta Frequencia
            If Not supCreateRecordset("DELETE from PELDEVEXFrequenciaCarga",
                                  0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                ' A failed delete rolls back the whole transaction, so no table is left half
                ' cleared. Grava is enabled again so the grid contents can still be written back.
                supRollback()
                sbbButtonBar.Buttons("Grava").Enabled = True
                Exit Sub
            End If

            ' The remaining four tables are emptied the same way inside the same transaction; a
            ' failure at any of them also undoes the deletes already done.
            If Not supCreateRecordset("DELETE from PELDEVEXVerbasDiarias",
                                  0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                supRollback()
                sbbButtonBar.Buttons("Grava").Enabled = True
                Exit Sub
            End If

            If Not supCreateRecordset("DELETE from PELDEVEXVerbasSalarioContratual",
                                  0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                supRollback()
                sbbButtonBar.Buttons("Grava").Enabled = True
                Exit Sub
            End If

            If Not supCreateRecordset("DELETE from PELDEVEXVerbasHoraExtra",
                                  0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                supRollback()
                sbbButtonBar.Buttons("Grava").Enabled = True
                Exit Sub
            End If

            If Not supCreateRecordset("DELETE from PELDEVEXVerbasAbateTeto",
                                  0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                supRollback()
                sbbButtonBar.Buttons("Grava").Enabled = True
                Exit Sub
            End If

            ' Commit is reached only after all five DELETE statements succeeded.
            supCommitTrans()

            ' The tables are now empty, so LeituraTCE takes its empty-recordset branch for every
            ' list. It replaces each array with a single unused element and appends one blank
            ' entry row, leaving each grid with one empty line.
            tgrCargHorariaPELDEVEX.Clear()
            tgrDiariasPELDEVEX.Clear()
            'Reinicializa Campos
            'Monta Arrays para gravação das Frequencias
            LeituraTCE()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        Finally
            ' Runs on every path, including the early exits after a rollback.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Saves all five grids in two phases. First a validation pass over every array stops at the
    ''' first row whose code and second field disagree, before any database work. Then one
    ''' transaction empties each PELDEVEX table and reinserts its rows in array order. Each insert
    ''' loop stops at its table's first blank code.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento do comando grava (inserir/gravar alteraçoes
        '        no banco de dados)
        '-----------------------------------------------------------

        Dim r As Short
        Dim v As Short

        Try
            'Verifica autorizaçao do usuario para gravar registro
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                ' Without authorization the method leaves before any validation or database work.
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' Kept enabled while validating so a refused save leaves the button usable; it is
            ' disabled only at FINALIZA_GRAVACAO.
            sbbButtonBar.Buttons("Grava").Enabled = True

            ' ---Início Ajuste Ambiente Cliente
            'Verificação de campos obrigatórios - Carga Horária Matutino
            For r = 1 To UBound6(locTabelaAtivoRel, 1)
                ' A carga row must have both a code and hours, or neither; the trailing blank row
                ' passes. Example: code "10" with hours "" shows the message, switches to tab 0,
                ' moves the grid to that row and returns. Hours "0", loaded for a null column,
                ' count as filled.
                If (locTabelaAtivoRel(r).campo1 = "" And locTabelaAtivoRel(r).campo4 <> "") Or
                   (locTabelaAtivoRel(r).campo1 <> "" And locTabelaAtivoRel(r).campo4 = "") Then
                    supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                    SSTabVerbas.Tab = 0
                    tgrCargHorariaPELDEVEX.RowIndex = r
                    Exit Sub
                End If
            Next

            'Verificação de campos obrigatórios - Diarias
            For v = 1 To UBound6(locVerbasDiarias, 1)
                ' Diárias rows pair the code with the indicator in campo3. This tab also refreshes
                ' the grid so it redraws at the offending row.
                If (locVerbasDiarias(v).campo1 = "" And locVerbasDiarias(v).campo3 <> "") Or
                   (locVerbasDiarias(v).campo1 <> "" And locVerbasDiarias(v).campo3 = "") Then
                    supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                    SSTabVerbas.Tab = 1
                    tgrDiariasPELDEVEX.RowIndex = v
                    tgrDiariasPELDEVEX.Refresh(0)
                    Exit Sub
                End If
            Next

            'Verificação de campos obrigatórios - Salario Contratual
            For v = 1 To UBound6(locVerbasSalario, 1)
                ' Same pairing check for salário contratual, reported on tab 2.
                If (locVerbasSalario(v).campo1 = "" And locVerbasSalario(v).campo3 <> "") Or
                   (locVerbasSalario(v).campo1 <> "" And locVerbasSalario(v).campo3 = "") Then
                    supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                    SSTabVerbas.Tab = 2
                    tgrSalarioPELDEVEX.RowIndex = v
                    Exit Sub
                End If
            Next
            'Verificação de campos obrigatórios - Horas Extras
            For v = 1 To UBound6(locVerbasExtras, 1)
                ' Same pairing check for horas extras, reported on tab 3.
                If (locVerbasExtras(v).campo1 = "" And locVerbasExtras(v).campo3 <> "") Or
                   (locVerbasExtras(v).campo1 <> "" And locVerbasExtras(v).campo3 = "") Then
                    supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                    'Caso encontre um erro manda para o Tab Pricipal que contem o erro
                    SSTabVerbas.Tab = 3
                    tgrExtrasPELDEVEX.RowIndex = v
                    Exit Sub
                End If
            Next
            'Verificação de campos obrigatórios - Abate Teto
            For v = 1 To UBound6(locVerbasAbateTeto, 1)
                ' Same pairing check for abate teto, reported on tab 4. Past this loop every row
                ' of every list is either complete or fully blank, and the transaction can begin.
                If (locVerbasAbateTeto(v).campo1 = "" And locVerbasAbateTeto(v).campo3 <> "") Or
                   (locVerbasAbateTeto(v).campo1 <> "" And locVerbasAbateTeto(v).campo3 = "") Then
                    supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                    'Caso encontre um erro manda para o Tab Pricipal que contem o erro
                    SSTabVerbas.Tab = 4
                    trgAbateTetoTCERO.RowIndex = v
                    Exit Sub
                End If
            Next
            ' ---Fim Ajuste Ambiente Cliente

            'inicia transaçao
            supBeginTrans()

            'DECLARAÇÔES/CAPACIDADE TÉCNICA/ Frequencia
            If Not supCreateRecordset("DELETE from PELDEVEXFrequenciaCarga",
                                  0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                Exit Sub
            End If

            ' Reinsert pass for carga horária: rows go in array order, one INSERT each.
            For r = 1 To UBound6(locTabelaAtivoRel, 1)
                If (locTabelaAtivoRel(r).campo1 = "" And locTabelaAtivoRel(r).campo4 <> "") Or
                   (locTabelaAtivoRel(r).campo1 <> "" And locTabelaAtivoRel(r).campo4 = "") Then
                    supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                    SSTabVerbas.Tab = 0
                    tgrCargHorariaPELDEVEX.RowIndex = r
                End If
                ' The first blank code ends this table's save. Normally that is the trailing entry
                ' row appended by IncluiNovaLinha, but filled rows placed after an earlier blank
                ' one are not written.
                If locTabelaAtivoRel(r).campo1 = "" Then
                    Exit For
                End If

                ' Val turns the code and hours text into numbers, and the indicator is written as
                ' the literal 'C' whatever campo3 holds. Example: campo1 "15" and campo4 "8" give
                ' VALUES (15, 'C',8).
                If Not supCreateRecordset("INSERT INTO PELDEVEXFrequenciaCarga (" & _
                                      "cdverba, " & _
                                      "InValor,qtHorasPlantao) VALUES (" & _
                                      (Val(locTabelaAtivoRel(r).campo1)) & ", 'C'," &
                                      (Val(locTabelaAtivoRel(r).campo4)) & ")",
                                      0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                    ' A failed insert undoes every delete and insert of this save and jumps past
                    ' the commit to FINALIZA_GRAVACAO.
                    supRollback()
                    GoTo FINALIZA_GRAVACAO
                End If
                ' One log entry per inserted row, tagged with the tab's description.
                supLogAtualizacao(sbbButtonBar.Menu, "ALTVerbas - Carga Horaria PELDEVEX")
            Next

            ' The diárias table is emptied in the same transaction and then refilled from
            ' locVerbasDiarias.
            If Not supCreateRecordset("DELETE from PELDEVEXVerbasDiarias",
                                  0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                Exit Sub
            End If

            For r = 1 To UBound6(locVerbasDiarias, 1)
                ' Stops at the first blank code, as for carga horária.
                If locVerbasDiarias(r).campo1 = "" Then
                    Exit For
                End If

                ' Declared inside the loop, so each row starts from a fresh prefix holding only
                ' its own code, such as INSERT INTO PELDEVEXVerbasDiarias (cdverba, InValor)
                ' VALUES (12,
                Dim strIndValor As String = "INSERT INTO PELDEVEXVerbasDiarias (" & _
                                            "cdverba, " & _
                                            "InValor) VALUES (" & _
                                            (Val(locVerbasDiarias(r).campo1)) & ", "

                ' The grid label is turned into the stored code inside the array itself. The Fetch
                ' handler shows "VI" and "Valor Integral" alike, so the grid looks unchanged after
                ' the save. Example: "valor integral" upper-cases to a match and becomes "VI".
                If UCase(locVerbasDiarias(r).campo3) = "VALOR INTEGRAL" Then
                    locVerbasDiarias(r).campo3 = "VI"
                End If

                ' An indicator that already holds "VI" or "VM", such as one converted by an
                ' earlier save, matches neither test and is written as it is.
                If UCase(locVerbasDiarias(r).campo3) = "VALOR MENSAL" Then
                    locVerbasDiarias(r).campo3 = "VM"
                End If

                ' The indicator is upper-cased, passed through supDuplicaAspas and wrapped in
                ' double quotes, completing the statement as VALUES (12, "VI").
                If Not supCreateRecordset(strIndValor & """" & supDuplicaAspas(UCase(locVerbasDiarias(r).campo3)) & """)",
                              0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                    ' The rollback covers every table written so far in this save, not only
                    ' diárias.
                    supRollback()
                    GoTo FINALIZA_GRAVACAO
                End If
                supLogAtualizacao(sbbButtonBar.Menu, "ALTVerbas - Diária PELDEVEX")
            Next

            ' Salário contratual follows the same delete-then-reinsert steps inside the same
            ' transaction.
            If Not supCreateRecordset("DELETE from PELDEVEXVerbasSalarioContratual",
                                  0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                Exit Sub
            End If

            For r = 1 To UBound6(locVerbasSalario, 1)
                If locVerbasSalario(r).campo1 = "" Then
                    Exit For
                End If

                ' Fresh per-row prefix for PELDEVEXVerbasSalarioContratual, holding this row's
                ' numeric code.
                Dim strIndValor As String = "INSERT INTO PELDEVEXVerbasSalarioContratual (" & _
                                            "cdverba, " & _
                                            "InValor) VALUES (" & _
                                            (Val(locVerbasSalario(r).campo1)) & ", "

                ' Label becomes code in place, exactly as for diárias.
                If UCase(locVerbasSalario(r).campo3) = "VALOR INTEGRAL" Then
                    locVerbasSalario(r).campo3 = "VI"
                End If

                If UCase(locVerbasSalario(r).campo3) = "VALOR MENSAL" Then
                    locVerbasSalario(r).campo3 = "VM"
                End If

                If Not supCreateRecordset(strIndValor & """" & supDuplicaAspas(UCase(locVerbasSalario(r).campo3)) & """)",
                              0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                    supRollback()
                    GoTo FINALIZA_GRAVACAO
                End If
                supLogAtualizacao(sbbButtonBar.Menu, "ALTVerbas - Salario Cont. PELDEVEX")
            Next

            ' Horas extras follows the same delete-then-reinsert steps.
            If Not supCreateRecordset("DELETE from PELDEVEXVerbasHoraExtra",
                                  0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                Exit Sub
            End If

            For r = 1 To UBound6(locVerbasExtras, 1)
                If locVerbasExtras(r).campo1 = "" Then
                    Exit For
                End If

                Dim strIndValor As String = "INSERT INTO PELDEVEXVerbasHoraExtra (" & _
                                            "cdverba, " & _
                                            "InValor) VALUES (" & _
                                            (Val(locVerbasExtras(r).campo1)) & ", "

                ' Label becomes code in place for horas extras.
                If UCase(locVerbasExtras(r).campo3) = "VALOR INTEGRAL" Then
                    locVerbasExtras(r).campo3 = "VI"
                End If

                If UCase(locVerbasExtras(r).campo3) = "VALOR MENSAL" Then
                    locVerbasExtras(r).campo3 = "VM"
                End If

                If Not supCreateRecordset(strIndValor & """" & supDuplicaAspas(UCase(locVerbasExtras(r).campo3)) & """)",
                              0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                    supRollback()
                    GoTo FINALIZA_GRAVACAO
                End If
                supLogAtualizacao(sbbButtonBar.Menu, "ALTVerbas - Horas Extras PELDEVEX")
            Next

            ' Abate teto is the last table emptied and refilled before the commit.
            If Not supCreateRecordset(" DELETE from PELDEVEXVerbasAbateTeto ",
                                  0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                Exit Sub
            End If

            For r = 1 To UBound6(locVerbasAbateTeto, 1)
                If locVerbasAbateTeto(r).campo1 = "" Then
                    Exit For
                End If

                Dim strIndValor As String = "INSERT INTO PELDEVEXVerbasAbateTeto (" & _
                                            "cdverba, " & _
                                            "InValor) VALUES (" & _
                                            (Val(locVerbasAbateTeto(r).campo1)) & ", "

                ' Label becomes code in place for abate teto.
                If UCase(locVerbasAbateTeto(r).campo3) = "VALOR INTEGRAL" Then
                    locVerbasAbateTeto(r).campo3 = "VI"
                End If

                If UCase(locVerbasAbateTeto(r).campo3) = "VALOR MENSAL" Then
                    locVerbasAbateTeto(r).campo3 = "VM"
                End If

                If Not supCreateRecordset(strIndValor & """" & supDuplicaAspas(UCase(locVerbasAbateTeto(r).campo3)) & """)",
                              0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                    supRollback()
                    GoTo FINALIZA_GRAVACAO
                End If
                supLogAtualizacao(sbbButtonBar.Menu, "ALTVerbas - Abate Teto PELDEVEX")
            Next

            ' Reached only when every delete and insert of the five tables succeeded.
            supCommitTrans()

' Both a completed save and a rolled-back insert failure end up here, so Grava is disabled in
' either case.
FINALIZA_GRAVACAO:
            'Desabilita o botão grava
            sbbButtonBar.Buttons("Grava").Enabled = False

            ' Flag set before the tab change so SSTabVerbas_Click does not append a row. Focus
            ' then goes back to the carga grid's last row in the verba column.
            locMudaForcado = True
            'Ir para a Aba que contem Informações
            SSTabVerbas.Tab = 0
            'Volta campo para correção de erros
            supVoltaCampo(tgrCargHorariaPELDEVEX)
            tgrCargHorariaPELDEVEX.RowIndex = UBound6(locTabelaAtivoRel, 1)
            tgrCargHorariaPELDEVEX.ColumnIndex = 1

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: limpar conteudo dos campos ou eliminar alteraçoes
        '        não confirmadas, cancelar alteraçao/inclusao
        '------------------------------------------------------------

        Try
            ' Lets pending window messages run before the confirmation dialog opens.
            DoEvents6()
            ' Any answer but Yes keeps the current edits.
            If supFMsgBox("Deseja abandonar as alterações para retornar a situação anterior? - Confirma?", vbYesNo + vbQuestion, 0) <> vbYes Then Exit Sub

            ' The arrays must be reset first, because LeituraTCE appends loaded records to
            ' whatever an array already holds when its table has rows.
            Inicializacao_de_Campos()

            LeituraTCE()
            ' Set after the reload and before the tab change so the switch does not add a second
            ' blank row.
            locMudaForcado = True

            'Ir para a Aba que contem Informações
            SSTabVerbas.Tab = 0
            'Volta campo para correção de erros
            supVoltaCampo(tgrCargHorariaPELDEVEX)

            ' The cursor lands on the blank entry row in the verba column.
            tgrCargHorariaPELDEVEX.RowIndex = UBound6(locTabelaAtivoRel, 1)
            tgrCargHorariaPELDEVEX.ColumnIndex = 1

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the row at the grid's current RowIndex by copying each later entry one place down
    ''' and shrinking the array. Example: with rows 1 to 3 and RowIndex 2, entry 3 is copied into 2
    ''' and the upper bound drops to 2.
    ''' </summary>
    Private Sub excluilinha()
        ' Index 0 is the unused slot and a negative index means no row is selected; both leave the
        ' array untouched.
        If tgrCargHorariaPELDEVEX.RowIndex <= 0 Then Exit Sub
        ' Rows equals the array's upper bound, so the copy reaches the last element.
        For i As Int16 = tgrCargHorariaPELDEVEX.RowIndex + 1 To tgrCargHorariaPELDEVEX.Rows
            locTabelaAtivoRel(i - 1).campo1 = locTabelaAtivoRel(i).campo1
            locTabelaAtivoRel(i - 1).campo2 = locTabelaAtivoRel(i).campo2
            locTabelaAtivoRel(i - 1).campo3 = locTabelaAtivoRel(i).campo3
            locTabelaAtivoRel(i - 1).campo4 = locTabelaAtivoRel(i).campo4
        Next
        ' ReDim Preserve keeps entries 0 up to the new bound and drops the last one, which now
        ' duplicates the entry before it.
        ReDim Preserve locTabelaAtivoRel(UBound6(locTabelaAtivoRel, 1) - 1)
        ' If the only row was removed, a blank entry row is added back so the grid keeps at least
        ' one row.
        If UBound6(locTabelaAtivoRel, 1) = 0 Then
            IncluiNovaLinha()
        Else
            ' Otherwise the grid's row count follows the smaller array and the grid redraws.
            tgrCargHorariaPELDEVEX.Rows = UBound6(locTabelaAtivoRel, 1)
            tgrCargHorariaPELDEVEX.Refresh(0)
        End If
    End Sub

    ''' <summary>
    ''' Same shift-and-shrink removal for the diárias list, copying its three fields.
    ''' </summary>
    Private Sub ExcluiLinhaDiarias()
        If tgrDiariasPELDEVEX.RowIndex <= 0 Then Exit Sub
        For i As Int16 = tgrDiariasPELDEVEX.RowIndex + 1 To tgrDiariasPELDEVEX.Rows
            locVerbasDiarias(i - 1).campo1 = locVerbasDiarias(i).campo1
            locVerbasDiarias(i - 1).campo2 = locVerbasDiarias(i).campo2
            locVerbasDiarias(i - 1).campo3 = locVerbasDiarias(i).campo3
        Next
        ReDim Preserve locVerbasDiarias(UBound6(locVerbasDiarias, 1) - 1)
        If UBound6(locVerbasDiarias, 1) = 0 Then
            IncluiNovaLinhaDiarias()
        Else
            tgrDiariasPELDEVEX.Rows = UBound6(locVerbasDiarias, 1)
            tgrDiariasPELDEVEX.Refresh(0)
        End If
    End Sub

    ''' <summary>
    ''' Same removal for the salário contratual list.
    ''' </summary>
    Private Sub ExcluiLinhaSalario()
        If tgrSalarioPELDEVEX.RowIndex <= 0 Then Exit Sub
        For i As Int16 = tgrSalarioPELDEVEX.RowIndex + 1 To tgrSalarioPELDEVEX.Rows
            locVerbasSalario(i - 1).campo1 = locVerbasSalario(i).campo1
            locVerbasSalario(i - 1).campo2 = locVerbasSalario(i).campo2
            locVerbasSalario(i - 1).campo3 = locVerbasSalario(i).campo3
        Next
        ReDim Preserve locVerbasSalario(UBound6(locVerbasSalario, 1) - 1)
        If UBound6(locVerbasSalario, 1) = 0 Then
            IncluiNovaLinhaSalario()
        Else
            tgrSalarioPELDEVEX.Rows = UBound6(locVerbasSalario, 1)
            tgrSalarioPELDEVEX.Refresh(0)
        End If
    End Sub

    ''' <summary>
    ''' Same removal for the horas extras list.
    ''' </summary>
    Private Sub ExcluiLinhaExtras()
        If tgrExtrasPELDEVEX.RowIndex <= 0 Then Exit Sub
        For i As Int16 = tgrExtrasPELDEVEX.RowIndex + 1 To tgrExtrasPELDEVEX.Rows
            locVerbasExtras(i - 1).campo1 = locVerbasExtras(i).campo1
            locVerbasExtras(i - 1).campo2 = locVerbasExtras(i).campo2
            locVerbasExtras(i - 1).campo3 = locVerbasExtras(i).campo3
        Next
        ReDim Preserve locVerbasExtras(UBound6(locVerbasExtras, 1) - 1)
        If UBound6(locVerbasExtras, 1) = 0 Then
            IncluiNovaLinhaExtras()
        Else
            tgrExtrasPELDEVEX.Rows = UBound6(locVerbasExtras, 1)
            tgrExtrasPELDEVEX.Refresh(0)
        End If
    End Sub

    ''' <summary>
    ''' Same removal for the abate teto list.
    ''' </summary>
    Private Sub ExcluiLinhaAbateTeto()
        If trgAbateTetoTCERO.RowIndex <= 0 Then Exit Sub
        For i As Int16 = trgAbateTetoTCERO.RowIndex + 1 To trgAbateTetoTCERO.Rows
            locVerbasAbateTeto(i - 1).campo1 = locVerbasAbateTeto(i).campo1
            locVerbasAbateTeto(i - 1).campo2 = locVerbasAbateTeto(i).campo2
            locVerbasAbateTeto(i - 1).campo3 = locVerbasAbateTeto(i).campo3
        Next
        ReDim Preserve locVerbasAbateTeto(UBound6(locVerbasAbateTeto, 1) - 1)
        If UBound6(locVerbasAbateTeto, 1) = 0 Then
            IncluiNovaLinhaAbateTeto()
        Else
            trgAbateTetoTCERO.Rows = UBound6(locVerbasAbateTeto, 1)
            trgAbateTetoTCERO.Refresh(0)
        End If
    End Sub

    Public Sub Form_Load()
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento do evento Form_Load(carregar valores do 
        '        form/inicializar variaveis)
        '---------------------------------------------------------

        Try
            'Inicializa Form
            Call ajustaPropriedadesPadrao(Form)
            Call LimpaFormNovo(Form)
            ' The arrays need their single index-0 element before LeituraTCE, which grows them
            ' with ReDim Preserve and reads their upper bounds.
            Inicializacao_de_Campos()

            'Function LeituraTCE (Leitura Tabela TCE)
            LeituraTCE()
            ' Keeps the tab switch below from appending a row on top of the one LeituraTCE already
            ' added.
            locMudaForcado = True

            'Ir para a Aba que contem Informações
            SSTabVerbas.Tab = 0

            ' Resets the pointer in case an earlier step left the hourglass on.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento do evento Form_Unload (antes de
        '        descarrgar o form)
        '---------------------------------------------------------

        If Not SnpInstalacao Is Nothing Then SnpInstalacao.Close()
        ' Each recordset is closed only when it is set. Cancel is left unchanged, so the unload
        ' goes ahead.
        If Not glbSnapShot Is Nothing Then glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Appends an empty element and makes the grid show it. Example: upper bound 2 becomes 3 and
    ''' Rows becomes 3, so the new row is the last one.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        'Aloca mais uma linha no grid
        ReDim Preserve locTabelaAtivoRel(UBound6(locTabelaAtivoRel, 1) + 1)

        ' The row count must follow the array, because Fetch reads the array at the grid's row
        ' number.
        tgrCargHorariaPELDEVEX.Rows = UBound6(locTabelaAtivoRel, 1)
        tgrCargHorariaPELDEVEX.Refresh(0)

    End Sub

    ''' <summary>
    ''' Same append for the diárias list.
    ''' </summary>
    Private Sub IncluiNovaLinhaDiarias()

        'Aloca mais uma linha no grid
        ReDim Preserve locVerbasDiarias(UBound6(locVerbasDiarias, 1) + 1)

        tgrDiariasPELDEVEX.Rows = UBound6(locVerbasDiarias, 1)

        ' The new element's indicator is set to an empty string, which the Fetch handler shows as
        ' an empty cell.
        locVerbasDiarias(UBound6(locVerbasDiarias, 1)).campo3 = ""

        tgrDiariasPELDEVEX.Refresh(0)

    End Sub

    ''' <summary>
    ''' Same append for the salário contratual list.
    ''' </summary>
    Private Sub IncluiNovaLinhaSalario()

        'Aloca mais uma linha no grid
        ReDim Preserve locVerbasSalario(UBound6(locVerbasSalario, 1) + 1)

        tgrSalarioPELDEVEX.Rows = UBound6(locVerbasSalario, 1)

        tgrSalarioPELDEVEX.Refresh(0)

    End Sub

    ''' <summary>
    ''' Same append for the horas extras list.
    ''' </summary>
    Private Sub IncluiNovaLinhaExtras()

        'Aloca mais uma linha no grid
        ReDim Preserve locVerbasExtras(UBound6(locVerbasExtras, 1) + 1)

        tgrExtrasPELDEVEX.Rows = UBound6(locVerbasExtras, 1)

        tgrExtrasPELDEVEX.Refresh(0)

    End Sub

    ''' <summary>
    ''' Same append for the abate teto list.
    ''' </summary>
    Private Sub IncluiNovaLinhaAbateTeto()

        'Aloca mais uma linha no grid
        ReDim Preserve locVerbasAbateTeto(UBound6(locVerbasAbateTeto, 1) + 1)

        trgAbateTetoTCERO.Rows = UBound6(locVerbasAbateTeto, 1)

        trgAbateTetoTCERO.Refresh(0)

    End Sub

    ''' <summary>
    ''' Starts every list over. ReDim without Preserve discards all entries and leaves one unused
    ''' element at index 0, and each grid is cleared and set to zero rows. LeituraTCE and the
    ''' IncluiNovaLinha helpers rely on this layout.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Cria arrays e inicializa os grid
        '---------------------------------------------------------
        ReDim locTabelaAtivoRel(0)
        ReDim locVerbasDiarias(0)
        ReDim locVerbasSalario(0)
        ReDim locVerbasExtras(0)
        ReDim locVerbasAbateTeto(0)

        'Reinicializa Carga Horaria
        tgrCargHorariaPELDEVEX.Clear()
        tgrCargHorariaPELDEVEX.Rows = 0
        tgrCargHorariaPELDEVEX.Refresh(0)
        'Reinicializa Verbas Diarias
        tgrDiariasPELDEVEX.Clear()
        tgrDiariasPELDEVEX.Rows = 0
        tgrDiariasPELDEVEX.Refresh(0)
        'Reinicializa Verbas Salario
        tgrSalarioPELDEVEX.Clear()
        tgrSalarioPELDEVEX.Rows = 0
        tgrSalarioPELDEVEX.Refresh(0)
        'Reinicializa Horas Extras
        tgrExtrasPELDEVEX.Clear()
        tgrExtrasPELDEVEX.Rows = 0
        tgrExtrasPELDEVEX.Refresh(0)
        'Reinicializa Abate Teto
        trgAbateTetoTCERO.Clear()
        trgAbateTetoTCERO.Rows = 0
        trgAbateTetoTCERO.Refresh(0)

    End Sub

    ''' <summary>
    ''' Loads the five tables in turn, each ordered by cdVerba, into their arrays and ends each list
    ''' with a blank entry row. Records are appended to the array's current contents, so callers
    ''' reset the arrays beforehand. An empty table instead replaces its array with one unused
    ''' element.
    ''' </summary>
    Private Sub LeituraTCE()
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Carrega arrays com Guia de Declaraçôes da Tabela
        '---------------------------------------------------------
        '----Verbas - Carga Horaria
        Dim x As VBLibrary.DAORecordset

        'Habilita Button Grava/Exclui
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        ' Grava is enabled after every load, while Exclui follows supPermiteExclusao for this
        ' form.
        sbbButtonBar.Buttons("Grava").Enabled = True

        'Carrega Frequencia
        If Not supCreateRecordset("SELECT * FROM PELDEVEXFrequenciaCarga" & _
                              " ORDER BY cdVerba ",
                              0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma,
                              x) Then
            ' A failed query ends the whole load at once; the remaining tables are not read and
            ' get no blank row.
            Exit Sub
        End If

        ' Non-empty table: one element per record, with the grid's row count kept equal to the
        ' array's upper bound.
        If Not x.EOF Then
            While Not x.EOF
                'Aloca mais uma linha no grid
                ReDim Preserve locTabelaAtivoRel(UBound6(locTabelaAtivoRel, 1) + 1)

                ' campo1 takes the code as stored. Procuraverba supplies the description, and an
                ' empty string from it marks a code it did not find.
                locTabelaAtivoRel(UBound6(locTabelaAtivoRel, 1)).campo1 = x!cdverba.Value
                locTabelaAtivoRel(UBound6(locTabelaAtivoRel, 1)).campo2 = Procuraverba(x!cdverba.Value, " ")

                ' Stored indicators "C" and "M" become the labels shown in the grid; any other
                ' value leaves campo3 empty.
                If x!InValor.Value = "C" Then locTabelaAtivoRel(UBound6(locTabelaAtivoRel, 1)).campo3 = "Complemento"
                If x!InValor.Value = "M" Then locTabelaAtivoRel(UBound6(locTabelaAtivoRel, 1)).campo3 = "Valor Mensal"

                ' A null hours column loads as "0", so Grava's pairing check and the Leave check
                ' treat the row as filled.
                If modRotinas.IsNull(x!qtHorasPlantao.Value) Then
                    locTabelaAtivoRel(UBound6(locTabelaAtivoRel, 1)).campo4 = "0"
                Else
                    locTabelaAtivoRel(UBound6(locTabelaAtivoRel, 1)).campo4 = x!qtHorasPlantao.Value
                End If

                tgrCargHorariaPELDEVEX.Rows = UBound6(locTabelaAtivoRel, 1)
                x.MoveNext()
            End While
        Else
            ' Empty table: the array becomes a single unused element, dropping whatever it held,
            ' and the grid shows no rows until the blank row is appended.
            locTabelaAtivoRel = New typQualquer(0) {}
            tgrCargHorariaPELDEVEX.Rows = UBound6(locTabelaAtivoRel, 1)
            tgrCargHorariaPELDEVEX.Refresh(0)
        End If

        ' The same local recordset is reused for each table, so it is closed before the next
        ' query.
        x.Close()

        ' Each list ends with one blank row for typing a new code.
        IncluiNovaLinha()

        'Carrega Verbas Diarias
        If Not supCreateRecordset("SELECT * FROM  PELDEVEXVerbasDiarias" & _
                              " ORDER BY cdVerba ",
                              0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma,
                              x) Then
            Exit Sub
        End If

        ' Diárias: same load, with stored "VI" and "VM" mapped to their labels and any other value
        ' left empty.
        If Not x.EOF Then
            While Not x.EOF
                'Aloca mais uma linha no grid
                ReDim Preserve locVerbasDiarias(UBound6(locVerbasDiarias, 1) + 1)

                locVerbasDiarias(UBound6(locVerbasDiarias, 1)).campo1 = x!cdverba.Value
                locVerbasDiarias(UBound6(locVerbasDiarias, 1)).campo2 = Procuraverba(x!cdverba.Value, " ")

                If x!InValor.Value = "VI" Then locVerbasDiarias(UBound6(locVerbasDiarias, 1)).campo3 = "Valor Integral"
                If x!InValor.Value = "VM" Then locVerbasDiarias(UBound6(locVerbasDiarias, 1)).campo3 = "Valor Mensal"

                tgrDiariasPELDEVEX.Rows = UBound6(locVerbasDiarias, 1)
                x.MoveNext()
            End While
        Else
            locVerbasDiarias = New typQualquer(0) {}
            tgrDiariasPELDEVEX.Rows = UBound6(locVerbasDiarias, 1)
            tgrDiariasPELDEVEX.Refresh(0)
        End If

        x.Close()

        ' Blank entry row for the diárias list.
        IncluiNovaLinhaDiarias()

        'Carrega Salario Contratual
        If Not supCreateRecordset("SELECT * FROM  PELDEVEXVerbasSalarioContratual" & _
                              " ORDER BY cdVerba ",
                              0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma,
                              x) Then
            Exit Sub
        End If

        ' Salário contratual: same load and label mapping.
        If Not x.EOF Then
            While Not x.EOF
                'Aloca mais uma linha no grid
                ReDim Preserve locVerbasSalario(UBound6(locVerbasSalario, 1) + 1)

                locVerbasSalario(UBound6(locVerbasSalario, 1)).campo1 = x!cdverba.Value
                locVerbasSalario(UBound6(locVerbasSalario, 1)).campo2 = Procuraverba(x!cdverba.Value, " ")

                If x!InValor.Value = "VI" Then locVerbasSalario(UBound6(locVerbasSalario, 1)).campo3 = "Valor Integral"
                If x!InValor.Value = "VM" Then locVerbasSalario(UBound6(locVerbasSalario, 1)).campo3 = "Valor Mensal"

                tgrSalarioPELDEVEX.Rows = UBound6(locVerbasSalario, 1)
                x.MoveNext()
            End While
        Else
            locVerbasSalario = New typQualquer(0) {}
            tgrSalarioPELDEVEX.Rows = UBound6(locVerbasSalario, 1)
            tgrSalarioPELDEVEX.Refresh(0)
        End If

        x.Close()

        ' Blank entry row for the salário contratual list.
        IncluiNovaLinhaSalario()

        'Carrega Horas Extras
        If Not supCreateRecordset("SELECT * FROM  PELDEVEXVerbasHoraExtra" & _
                              " ORDER BY cdVerba ",
                              0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma,
                              x) Then
            Exit Sub
        End If

        ' Horas extras: same load and label mapping.
        If Not x.EOF Then
            While Not x.EOF
                'Aloca mais uma linha no grid
                ReDim Preserve locVerbasExtras(UBound6(locVerbasExtras, 1) + 1)

                locVerbasExtras(UBound6(locVerbasExtras, 1)).campo1 = x!cdverba.Value
                locVerbasExtras(UBound6(locVerbasExtras, 1)).campo2 = Procuraverba(x!cdverba.Value, " ")

                If x!InValor.Value = "VI" Then locVerbasExtras(UBound6(locVerbasExtras, 1)).campo3 = "Valor Integral"
                If x!InValor.Value = "VM" Then locVerbasExtras(UBound6(locVerbasExtras, 1)).campo3 = "Valor Mensal"

                tgrExtrasPELDEVEX.Rows = UBound6(locVerbasExtras, 1)
                x.MoveNext()
            End While
        Else
            locVerbasExtras = New typQualquer(0) {}
            tgrExtrasPELDEVEX.Rows = UBound6(locVerbasExtras, 1)
            tgrExtrasPELDEVEX.Refresh(0)
        End If

        x.Close()

        ' Blank entry row for the horas extras list.
        IncluiNovaLinhaExtras()

        'Carrega Abate Teto
        If Not supCreateRecordset("SELECT * FROM  PELDEVEXVerbasAbateTeto" & _
                              " ORDER BY cdVerba ",
                              0, glbDataBaseEmpresa, glbDataBaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma,
                              x) Then
            Exit Sub
        End If

        ' Abate teto: same load and label mapping; this loop also refreshes the grid after each
        ' record.
        If Not x.EOF Then
            While Not x.EOF
                'Aloca mais uma linha no grid
                ReDim Preserve locVerbasAbateTeto(UBound6(locVerbasAbateTeto, 1) + 1)

                locVerbasAbateTeto(UBound6(locVerbasAbateTeto, 1)).campo1 = x!cdverba.Value
                locVerbasAbateTeto(UBound6(locVerbasAbateTeto, 1)).campo2 = Procuraverba(x!cdverba.Value, " ")

                If x!InValor.Value = "VI" Then locVerbasAbateTeto(UBound6(locVerbasAbateTeto, 1)).campo3 = "Valor Integral"
                If x!InValor.Value = "VM" Then locVerbasAbateTeto(UBound6(locVerbasAbateTeto, 1)).campo3 = "Valor Mensal"

                trgAbateTetoTCERO.Rows = UBound6(locVerbasAbateTeto, 1)
                trgAbateTetoTCERO.Refresh(0)
                x.MoveNext()
            End While
        Else
            locVerbasAbateTeto = New typQualquer(0) {}
            trgAbateTetoTCERO.Rows = UBound6(locVerbasAbateTeto, 1)
            trgAbateTetoTCERO.Refresh(0)
        End If

        x.Close()

        ' Blank entry row for the abate teto list, which ends the load.
        IncluiNovaLinhaAbateTeto()
    End Sub

    Public Sub SSTabVerbas_Click(ByRef PreviousTab As Short)
        '-------------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Sempre criar uma nova linha ao mudar o Tab
        '-------------------------------------------------------------

        Try
            ' A pending flag is consumed here and nothing else happens; the following tab click
            ' runs the normal path.
            If locMudaForcado = True Then
                locMudaForcado = False
                Exit Sub
            End If

            ' On a user tab change, the selected grid moves to its last row. If that row already
            ' has a code, a new blank row is appended first, so there is an empty line to type
            ' into. The cursor then lands on it in the verba column.
            If SSTabVerbas.Tab = 0 Then
                tgrCargHorariaPELDEVEX.RowIndex = UBound6(locTabelaAtivoRel, 1)
                ' Trim makes a code made only of spaces count as blank, so no extra row is added
                ' for it.
                If Trim(locTabelaAtivoRel(tgrCargHorariaPELDEVEX.RowIndex).campo1) <> "" Then
                    IncluiNovaLinha()
                End If
                tgrCargHorariaPELDEVEX.RowIndex = UBound6(locTabelaAtivoRel, 1)
                tgrCargHorariaPELDEVEX.ColumnIndex = 1
                ' Focus is returned only when the grid is visible.
                If tgrCargHorariaPELDEVEX.Visible = True Then supVoltaCampo(tgrCargHorariaPELDEVEX)
            ElseIf SSTabVerbas.Tab = 1 Then
                ' Same steps for the diárias grid.
                tgrDiariasPELDEVEX.RowIndex = UBound6(locVerbasDiarias, 1)
                If Trim(locVerbasDiarias(tgrDiariasPELDEVEX.RowIndex).campo1) <> "" Then
                    IncluiNovaLinhaDiarias()
                End If
                tgrDiariasPELDEVEX.RowIndex = UBound6(locVerbasDiarias, 1)
                tgrDiariasPELDEVEX.ColumnIndex = 1
                If tgrDiariasPELDEVEX.Visible = True Then supVoltaCampo(tgrDiariasPELDEVEX)
            ElseIf SSTabVerbas.Tab = 2 Then
                ' Same steps for the salário grid.
                tgrSalarioPELDEVEX.RowIndex = UBound6(locVerbasSalario, 1)
                If Trim(locVerbasSalario(tgrSalarioPELDEVEX.RowIndex).campo1) <> "" Then
                    IncluiNovaLinhaSalario()
                End If
                tgrSalarioPELDEVEX.RowIndex = UBound6(locVerbasSalario, 1)
                tgrSalarioPELDEVEX.ColumnIndex = 1
                If tgrSalarioPELDEVEX.Visible = True Then supVoltaCampo(tgrSalarioPELDEVEX)
            ElseIf SSTabVerbas.Tab = 3 Then
                ' Same steps for the horas extras grid.
                tgrExtrasPELDEVEX.RowIndex = UBound6(locVerbasExtras, 1)
                If Trim(locVerbasExtras(tgrExtrasPELDEVEX.RowIndex).campo1) <> "" Then
                    IncluiNovaLinhaExtras()
                End If
                tgrExtrasPELDEVEX.RowIndex = UBound6(locVerbasExtras, 1)
                tgrExtrasPELDEVEX.ColumnIndex = 1
                If tgrExtrasPELDEVEX.Visible = True Then supVoltaCampo(tgrExtrasPELDEVEX)
            ElseIf SSTabVerbas.Tab = 4 Then
                ' Same steps for the abate teto grid.
                trgAbateTetoTCERO.RowIndex = UBound6(locVerbasAbateTeto, 1)
                If Trim(locVerbasAbateTeto(trgAbateTetoTCERO.RowIndex).campo1) <> "" Then
                    IncluiNovaLinhaAbateTeto()
                End If
                trgAbateTetoTCERO.RowIndex = UBound6(locVerbasAbateTeto, 1)
                trgAbateTetoTCERO.ColumnIndex = 1
                If trgAbateTetoTCERO.Visible = True Then supVoltaCampo(trgAbateTetoTCERO)
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub tgrCargHorariaPELDEVEX_Click()
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento do evento Click da Tabela
        '---------------------------------------------------------

        Try
            ' Any click in the grid enables both Grava and Exclui, whatever supPermiteExclusao
            ' decided during the load.
            sbbButtonBar.Buttons("Grava").Enabled = True
            sbbButtonBar.Buttons("Exclui").Enabled = True
            ' The cursor goes to the verba column.
            tgrCargHorariaPELDEVEX.ColumnIndex = 1

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub tgrCargHorariaPELDEVEX_ButtonClick()
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento da Tabela - botao de consulta acionado
        '        (funçao que carrega os itens do botao de consulta)
        '---------------------------------------------------------

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' glbParametro and the "Verba" argument set up the lookup that ConsultaTabela shows.
            glbParametro = "Descrição"
            ConsultaTabela("Verba", "")

            ' The choice comes back in glbItemSelect; an empty value means nothing was picked.
            If glbItemSelect <> "" Then
                ' supTGItemSelect places the chosen item in the grid, and the TAB keystroke moves
                ' on from the cell.
                supTGItemSelect(tgrCargHorariaPELDEVEX)
                SendKeys("{TAB}", False)
                ' Cleared so the next lookup does not see a stale selection.
                glbItemSelect = Null6
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub tgrCargHorariaPELDEVEX_ColumnChange()
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento do evento ColumnChange da Tabela
        '---------------------------------------------------------

        Try
            ' Help contexts are set only in the desktop environment.
            If Not supAmbienteDesktop() Then Exit Sub

            ' Each column gets its own help context. CObj makes each assignment late-bound,
            ' resolved at run time.
            Select Case tgrCargHorariaPELDEVEX.ColumnIndex

                Case 1 'Campo Verbas
                    CObj(tgrCargHorariaPELDEVEX).HelpContextID = 620002

                Case 2 'Campo Descriçao
                    CObj(tgrCargHorariaPELDEVEX).HelpContextID = 620003

                Case 3 'Tipo Valor
                    CObj(tgrCargHorariaPELDEVEX).HelpContextID = 620004

                Case 4 'Horas por Plantão
                    CObj(tgrCargHorariaPELDEVEX).HelpContextID = 620017
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub tgrCargHorariaPELDEVEX_RowDelete(ByVal Row As Integer)
        '-----------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento do Evento Row Proccessing da Tabela
        '-----------------------------------------------------------

        Try
            ' excluilinha works from the grid's current RowIndex.
            excluilinha()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Grid callback that reads cell text from the array at the requested row: column 1 the code, 2
    ''' the description, 3 the indicator label and 4 the hours.
    ''' </summary>
    Public Sub tgrCargHorariaPELDEVEX_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Preencher as colunas da grid com as variaveis
        '---------------------------------------------------------

        Try
            'Exibe o Conteudo do Controle nas Colunas
            Select Case col
                Case 1
                    Value = locTabelaAtivoRel(Row).campo1
                Case 2
                    Value = locTabelaAtivoRel(Row).campo2
                Case 3

                    ' campo3 may hold the stored letter or its label, and both show as the label.
                    ' Any other content leaves Value as it arrived.
                    If locTabelaAtivoRel(Row).campo3 = "C" Or locTabelaAtivoRel(Row).campo3 = "Complemento" Then Value = "Complemento"
                    If locTabelaAtivoRel(Row).campo3 = "M" Or locTabelaAtivoRel(Row).campo3 = "Valor Mensal" Then Value = "Valor Mensal"
                    If Value = "" Then Value = ""
                Case 4
                    Value = locTabelaAtivoRel(Row).campo4
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub tgrCargHorariaPELDEVEX_RowInsert(ByVal Row As Integer)
        '-----------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento do evento RowInsert da Tabela
        '-----------------------------------------------------------

        Try
            ' The new row is added at the end of the array, whatever position the grid reports.
            IncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Checks an edited cell of the carga grid before it is accepted, and setting Cancel refuses
    ''' the edit. Each refusal sets locMudaForcado before returning to tab 0, so the switch adds no
    ''' row. The array changes only for columns 1 and 4.
    ''' </summary>
    Public Sub tgrCargHorariaPELDEVEX_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        '-------------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Para Todas as Colunas: Caso seja uma linha de Inclusão
        'define a proxima linha. Caso contringente se o Valor estiver 
        'diferente nao faz nada.
        '-------------------------------------------------------------

        Try
            ' When supValidaCampo returns False, nothing is checked or stored and Grava is not
            ' enabled.
            If Not supValidaCampo(tgrCargHorariaPELDEVEX) Then Exit Sub

            'Habilita o botão grava
            sbbButtonBar.Buttons("Grava").Enabled = True

            'Seleciona o controle de acordo com a coluna corrente
            Select Case col

                Case 1

                    'Verifica se valor é zero
                    If (Value = "0") Then
                        ' Code "0" is refused when the row already has a description, indicator or
                        ' hours; on a fully empty row it falls through to the checks below.
                        If (Trim(locTabelaAtivoRel(Row).campo2) <> "" Or Trim(locTabelaAtivoRel(Row).campo3) <> "" Or Trim(locTabelaAtivoRel(Row).campo4) <> "") Then
                            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                            ' HOME puts the caret at the start of the cell for retyping.
                            SendKeys("{HOME}", False)
                            Cancel = True
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 0
                            Exit Sub
                        End If
                    End If

                    ' Clearing the code of any row but the last removes that row; clearing the
                    ' trailing entry row leaves it as it is.
                    If (Value = "") Then

                        If Row < UBound6(locTabelaAtivoRel, 1) Then
                            Cancel = True 'Evita que seja incluida uma nova linha na grid
                            ' excluilinha removes the row at the grid's RowIndex and resizes the
                            ' grid.
                            Call excluilinha()
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 0
                        End If
                    Else
                        'Verifica se o codigo informado já existe

                        For x = 1 To UBound6(locTabelaAtivoRel, 1)

                            ' Codes are compared by numeric value, skipping this row and blank
                            ' rows. Example: "010" and "10" both give Val 10, so the second one is
                            ' refused as a duplicate.
                            If (Val(locTabelaAtivoRel(x).campo1) = Val(Value)) And x <> Row And locTabelaAtivoRel(x).campo1 <> "" Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                locMudaForcado = True
                                'Ir para a Aba que contem o erro
                                SSTabVerbas.Tab = 0
                                Exit Sub
                            End If
                        Next x

                        'Verifica a descrição do Item
                        locTabelaAtivoRel(Row).campo2 = Procuraverba(Val(Value), " ")

                        ' An empty result from Procuraverba means the code is unknown. campo2 is
                        ' left empty and the edit is cancelled.
                        If locTabelaAtivoRel(Row).campo2 = "" Then
                            'Seta mensagem
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 0
                            Exit Sub

                        End If
                        ' The code is stored only after passing every check.
                        locTabelaAtivoRel(Row).campo1 = Value
                        tgrCargHorariaPELDEVEX.Refresh(0)
                    End If

                Case 4

                    'Verifica Validação de Horas por Plantao
                    If Value = "" Or Value = "0" Then
                        ' Empty or zero hours are refused once the row has a code; on a row
                        ' without a code they pass.
                        If locTabelaAtivoRel(Row).campo1 <> "" Then
                            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 0
                            Exit Sub
                        End If
                    End If

                    If locTabelaAtivoRel(Row).campo1 <> "" Then
                        ' Under Option Strict Off the text is compared as a number. With a code
                        ' present, "25" and "0.5" are refused and "8" is accepted.
                        If Value < 1 Or Value > 24 Then
                            supSMsgBox("Horas por Plantão não pode ser maior que 24 (" & Value & ")!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 0
                            Exit Sub
                        End If
                    End If

                    ' Positive hours are stored as typed, while an entry of "0" clears campo4.
                    If (Value > 0) Then
                        locTabelaAtivoRel(Row).campo4 = Value
                    End If

                    If Value = "0" Then
                        locTabelaAtivoRel(Row).campo4 = ""
                    End If

                    tgrCargHorariaPELDEVEX.Refresh(0)
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub tgrDiariasPELDEVEX_Click()
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento do evento Click da Tabela
        '---------------------------------------------------------

        Try
            ' As in the carga grid: both buttons are enabled and the cursor returns to the verba
            ' column.
            sbbButtonBar.Buttons("Grava").Enabled = True
            sbbButtonBar.Buttons("Exclui").Enabled = True
            tgrDiariasPELDEVEX.ColumnIndex = 1

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub tgrDiariasPELDEVEX_ButtonClick()
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento da Tabela - botao de consulta acionado
        '        (funçao que carrega os itens do botao de consulta)
        '---------------------------------------------------------

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Same verba lookup as the carga grid, writing the choice into the diárias grid.
            glbParametro = "Descrição"
            ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then
                supTGItemSelect(tgrDiariasPELDEVEX)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub tgrDiariasPELDEVEX_ColumnChange()
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento do evento ColumnChange da Tabela
        '---------------------------------------------------------

        Try
            ' Per-column help contexts for the diárias grid, desktop only.
            If Not supAmbienteDesktop() Then Exit Sub

            Select Case tgrDiariasPELDEVEX.ColumnIndex

                Case 1 'Campo Verbas
                    CObj(tgrDiariasPELDEVEX).HelpContextID = 620006

                Case 2 'Campo Descriçao
                    CObj(tgrDiariasPELDEVEX).HelpContextID = 620007

                Case 3 'Campo Valor
                    CObj(tgrDiariasPELDEVEX).HelpContextID = 620008
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub tgrDiariasPELDEVEX_RowDelete(ByVal Row As Integer)
        '-----------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento do Evento Row Proccessing da Tabela
        '-----------------------------------------------------------

        Try
            ' Removes the row at the diárias grid's current RowIndex.
            ExcluiLinhaDiarias()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub tgrDiariasPELDEVEX_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Preencher as colunas da grid com as variaveis
        '---------------------------------------------------------

        Try
            'Exibe o Conteudo do Controle nas Colunas
            Select Case col
                Case 1
                    Value = locVerbasDiarias(Row).campo1
                Case 2
                    Value = locVerbasDiarias(Row).campo2
                Case 3
                    ' campo3 holds either the label or, after a save, "VI"/"VM", and both show as
                    ' the label. An empty campo3 shows an empty cell.
                    If locVerbasDiarias(Row).campo3 = "VI" Or locVerbasDiarias(Row).campo3 = "Valor Integral" Then Value = "Valor Integral"
                    If locVerbasDiarias(Row).campo3 = "VM" Or locVerbasDiarias(Row).campo3 = "Valor Mensal" Then Value = "Valor Mensal"
                    If locVerbasDiarias(Row).campo3 = "" Then Value = ""
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub tgrDiariasPELDEVEX_RowInsert(ByVal Row As Integer)
        '-----------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento do evento RowInsert da Tabela
        '-----------------------------------------------------------

        Try
            ' Appends the new row at the end of the diárias list.
            IncluiNovaLinhaDiarias()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Checks columns 1 and 3 of the diárias grid, switching to tab 1 on every refusal.
    ''' </summary>
    Public Sub tgrDiariasPELDEVEX_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        '-------------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Para Todas as Colunas: Caso seja uma linha de Inclusão
        'define a proxima linha. Caso contringente se o Valor estiver 
        'diferente nao faz nada.
        '-------------------------------------------------------------

        Try
            If supValidaCampo(tgrDiariasPELDEVEX) = False Then Exit Sub

            'Habilita o botão grava
            sbbButtonBar.Buttons("Grava").Enabled = True

            'Seleciona o controle de acordo com a coluna corrente
            Select Case col

                Case 1

                    'Verifica se valor é zero
                    If (Value = "0") Then
                        ' Code "0" is refused when the description or indicator is already set.
                        If (Trim(locVerbasDiarias(Row).campo2) <> "" Or Trim(locVerbasDiarias(Row).campo3) <> "") Then
                            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 1
                            Exit Sub
                        End If
                    End If

                    If (Value = "") Then

                        ' Clearing the code of a row other than the last removes it.
                        If Row < UBound6(locVerbasDiarias, 1) Then
                            Cancel = True 'Evita que seja incluida uma nova linha na grid
                            Call ExcluiLinhaDiarias()
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 1
                            Exit Sub
                        End If
                    Else
                        'Verifica se o codigo informado já existe

                        For x = 1 To UBound6(locVerbasDiarias, 1)

                            ' Numeric duplicate test, as in the carga grid: "07" and "7" clash.
                            If (Val(locVerbasDiarias(x).campo1) = Val(Value)) And x <> Row And locVerbasDiarias(x).campo1 <> "" Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                locMudaForcado = True
                                'Ir para a Aba que contem o erro
                                SSTabVerbas.Tab = 1
                                Exit Sub
                            End If
                        Next x

                        'Verifica a descrição do Item
                        locVerbasDiarias(Row).campo2 = Procuraverba(Val(Value), " ")

                        ' An unknown code leaves campo2 empty and cancels the edit.
                        If locVerbasDiarias(Row).campo2 = "" Then
                            'Seta mensagem
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 1
                            Exit Sub
                        End If
                        tgrDiariasPELDEVEX.Refresh(0)
                    End If
                    ' Unlike in the carga grid, the code is stored after both branches, so
                    ' clearing the code of the final entry row also blanks campo1.
                    locVerbasDiarias(Row).campo1 = Value

                    'Indicador de Valor

                Case 3
                    ' A blank indicator is refused once the row has a code. Without a code, it is
                    ' cancelled quietly unless this is the final entry row.
                    If (Value = "") Then
                        If Trim(locVerbasDiarias(Row).campo1) <> "" Then
                            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 1
                            Exit Sub
                        End If
                        If Row < UBound6(locVerbasDiarias, 1) Then
                            Cancel = True
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 1

                            Exit Sub
                        End If
                    End If
                    ' Only the two labels are accepted, in any letter case, and only rows with a
                    ' code are tested here.
                    If Not (UCase(Value) = "VALOR MENSAL" Or UCase(Value) = "VALOR INTEGRAL") Then
                        If Trim(locVerbasDiarias(Row).campo1) <> "" Then
                            supSMsgBox("Indicador Valor inválido!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 1
                            Exit Sub
                        End If
                    End If
                    ' The label is stored in its canonical casing, so "VALOR MENSAL" becomes
                    ' "Valor Mensal".
                    If (UCase(Value) = "VALOR INTEGRAL") Then
                        locVerbasDiarias(Row).campo3 = "Valor Integral"
                    End If
                    If (UCase(Value) = "VALOR MENSAL") Then
                        locVerbasDiarias(Row).campo3 = "Valor Mensal"
                    End If
                    tgrDiariasPELDEVEX.Refresh(0)
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub


    Public Sub tgrExtrasPELDEVEX_Click()
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento do evento Click da Tabela
        '---------------------------------------------------------

        Try
            ' Same button and column handling as the other grids.
            sbbButtonBar.Buttons("Grava").Enabled = True
            sbbButtonBar.Buttons("Exclui").Enabled = True
            tgrExtrasPELDEVEX.ColumnIndex = 1

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub tgrExtrasPELDEVEX_ButtonClick()
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento da Tabela - botao de consulta acionado
        '        (funçao que carrega os itens do botao de consulta)
        '---------------------------------------------------------

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Same verba lookup, writing the choice into the horas extras grid.
            glbParametro = "Descrição"
            ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then
                supTGItemSelect(tgrExtrasPELDEVEX)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub tgrExtrasPELDEVEX_ColumnChange()
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento do evento ColumnChange da Tabela
        '---------------------------------------------------------

        Try
            ' Per-column help contexts for the horas extras grid, desktop only.
            If Not supAmbienteDesktop() Then Exit Sub

            Select Case tgrExtrasPELDEVEX.ColumnIndex

                Case 1 'Campo Verbas

                    CObj(tgrExtrasPELDEVEX).HelpContextID = 620014

                Case 2 'Campo Descriçao

                    CObj(tgrExtrasPELDEVEX).HelpContextID = 620015

                Case 3 'Campo Valor

                    CObj(tgrExtrasPELDEVEX).HelpContextID = 620016

            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub tgrExtrasPELDEVEX_RowDelete(ByVal Row As Integer)
        '-----------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento do Evento Row Proccessing da Tabela
        '-----------------------------------------------------------

        Try
            ' Removes the row at the horas extras grid's current RowIndex.
            ExcluiLinhaExtras()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub tgrExtrasPELDEVEX_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Preencher as colunas da grid com as variaveis
        '---------------------------------------------------------

        Try
            'Exibe o Conteudo do Controle nas Colunas
            Select Case col
                Case 1
                    Value = locVerbasExtras(Row).campo1
                Case 2
                    Value = locVerbasExtras(Row).campo2
                Case 3
                    ' Same label display as the diárias grid: stored letter or label both show as
                    ' the label.
                    If locVerbasExtras(Row).campo3 = "VI" Or locVerbasExtras(Row).campo3 = "Valor Integral" Then Value = "Valor Integral"
                    If locVerbasExtras(Row).campo3 = "VM" Or locVerbasExtras(Row).campo3 = "Valor Mensal" Then Value = "Valor Mensal"
                    If locVerbasExtras(Row).campo3 = "" Then Value = ""
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub tgrExtrasPELDEVEX_RowInsert(ByVal Row As Integer)
        '-----------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento do evento RowInsert da Tabela
        '-----------------------------------------------------------

        Try
            ' Appends the new row at the end of the horas extras list.
            IncluiNovaLinhaExtras()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the carga grid. If the current row has a code but no hours, the user
    ''' is sent back to the hours column.
    ''' </summary>
    Public Sub tgrCargHorariaPELDEVEX_Leave()
        '------------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Validação de Obrigatoriedade quando sai do Grid
        'TabVerbas_Tab 0 (Carga do Grid Carga Horaria)
        '------------------------------------------------------------

        Try
            ' Nothing is checked when supValidaCampo returns False.
            If Not supValidaCampo(tgrCargHorariaPELDEVEX) Then Exit Sub

            ' Focus that stays inside the grid is ignored; only leaving it triggers the check.
            If Me.Form.ActiveControl6 Is tgrCargHorariaPELDEVEX Then Exit Sub

            'Valida Horas por Plantao
            If Trim(locTabelaAtivoRel(tgrCargHorariaPELDEVEX.RowIndex).campo4) = "" And Trim(locTabelaAtivoRel(tgrCargHorariaPELDEVEX.RowIndex).campo1) <> "" Then
                ' A row with a code needs hours; "0" loaded for a null column counts as filled
                ' here.
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                locMudaForcado = True
                'Ir para a Aba que contem o erro
                SSTabVerbas.Tab = 0
                ' Column 4 is selected before supVoltaCampo so focus lands on the missing field.
                tgrCargHorariaPELDEVEX.ColumnIndex = 4
                supVoltaCampo(tgrCargHorariaPELDEVEX)
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub tgrDiariasPELDEVEX_Leave()
        '------------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Validação de Obrigatoriedade quando sai do Grid
        'TabVerbas_Tab 1 (Carga do Grid Verbas Diarias)
        '------------------------------------------------------------

        Try
            If Not supValidaCampo(tgrDiariasPELDEVEX) Then Exit Sub

            ' Only leaving the diárias grid triggers the check of the current row's indicator.
            If Me.Form.ActiveControl6 Is tgrDiariasPELDEVEX Then Exit Sub

            'Valida indicador
            If Trim(locVerbasDiarias(tgrDiariasPELDEVEX.RowIndex).campo3) = "" And Trim(locVerbasDiarias(tgrDiariasPELDEVEX.RowIndex).campo1) <> "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                locMudaForcado = True
                'Ir para a Aba que contem o erro
                SSTabVerbas.Tab = 1
                ' Column 3, the indicator, receives focus on return.
                tgrDiariasPELDEVEX.ColumnIndex = 3
                supVoltaCampo(tgrDiariasPELDEVEX)
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub tgrSalarioPELDEVEX_Leave()
        '------------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Validação de Obrigatoriedade quando sai do Grid
        'TabVerbas_Tab 2 (Carga do Grid Verbas Salario)
        '------------------------------------------------------------

        Try
            If Not supValidaCampo(tgrSalarioPELDEVEX) Then Exit Sub

            ' Only leaving the salário grid triggers the indicator check.
            If Me.Form.ActiveControl6 Is tgrSalarioPELDEVEX Then Exit Sub

            'Valida indicador
            If Trim(locVerbasSalario(tgrSalarioPELDEVEX.RowIndex).campo3) = "" And Trim(locVerbasSalario(tgrSalarioPELDEVEX.RowIndex).campo1) <> "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                locMudaForcado = True
                'Ir para a Aba que contem o erro
                SSTabVerbas.Tab = 2
                ' Focus goes back to the salário indicator column.
                tgrSalarioPELDEVEX.ColumnIndex = 3
                supVoltaCampo(tgrSalarioPELDEVEX)
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub tgrExtrasPELDEVEX_Leave()
        '------------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Validação de Obrigatoriedade quando sai do Grid
        'TabVerbas_Tab 3 (Carga do Grid Extras)
        '------------------------------------------------------------

        Try
            If Not supValidaCampo(tgrExtrasPELDEVEX) Then Exit Sub

            ' Only leaving the horas extras grid triggers the indicator check.
            If Me.Form.ActiveControl6 Is tgrExtrasPELDEVEX Then Exit Sub

            'Valida indicador
            If Trim(locVerbasExtras(tgrExtrasPELDEVEX.RowIndex).campo3) = "" And Trim(locVerbasExtras(tgrExtrasPELDEVEX.RowIndex).campo1) <> "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                locMudaForcado = True
                'Ir para a Aba que contem o erro
                SSTabVerbas.Tab = 3
                ' Focus goes back to the horas extras indicator column.
                tgrExtrasPELDEVEX.ColumnIndex = 3
                supVoltaCampo(tgrExtrasPELDEVEX)
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Same column 1 and column 3 checks as the diárias grid, reported on tab 3.
    ''' </summary>
    Public Sub tgrExtrasPELDEVEX_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        '-------------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Para Todas as Colunas: Caso seja uma linha de Inclusão
        'define a proxima linha. Caso contringente se o Valor estiver 
        'diferente nao faz nada.
        '-------------------------------------------------------------

        Try
            If Not supValidaCampo(tgrExtrasPELDEVEX) Then Exit Sub

            'Habilita o botão grava
            sbbButtonBar.Buttons("Grava").Enabled = True

            'Seleciona o controle de acordo com a coluna corrente
            Select Case col

                Case 1

                    'Verifica se valor é zero
                    If (Value = "0") Then
                        ' Code "0" is refused when the description or indicator is already set.
                        If (Trim(locVerbasExtras(Row).campo2) <> "" Or Trim(locVerbasExtras(Row).campo3) <> "") Then
                            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 3
                            Exit Sub
                        End If
                    End If

                    If (Value = "") Then

                        If Row < UBound6(locVerbasExtras, 1) Then
                            Cancel = True 'Evita que seja incluida uma nova linha na grid
                            Call ExcluiLinhaExtras()
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 3
                            Exit Sub
                        End If
                    Else
                        'Verifica se o codigo informado já existe

                        For x = 1 To UBound6(locVerbasExtras, 1)

                            ' Numeric duplicate test across the horas extras list.
                            If (Val(locVerbasExtras(x).campo1) = Val(Value)) And x <> Row And locVerbasExtras(x).campo1 <> "" Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                locMudaForcado = True
                                'Ir para a Aba que contem o erro
                                SSTabVerbas.Tab = 3
                                Exit Sub
                            End If
                        Next x

                        'Verifica a descrição do Item
                        locVerbasExtras(Row).campo2 = Procuraverba(Val(Value), " ")

                        If locVerbasExtras(Row).campo2 = "" Then
                            'Seta mensagem
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 3
                            Exit Sub
                        End If
                        tgrExtrasPELDEVEX.Refresh(0)
                    End If
                    ' Stored after both branches, as in the diárias grid.
                    locVerbasExtras(Row).campo1 = Value

                    'Indicador de Valor

                Case 3
                    ' A blank indicator on a row with a code is refused. On a non-final row
                    ' without a code it is cancelled quietly.
                    If (Value = "") Then
                        If Trim(locVerbasExtras(Row).campo1) <> "" Then
                            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 3
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                        If Row < UBound6(locVerbasExtras, 1) Then
                            Cancel = True
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 3
                            Exit Sub
                        End If
                    End If
                    If Not (UCase(Value) = "VALOR MENSAL" Or UCase(Value) = "VALOR INTEGRAL") Then
                        ' The invalid-label test here applies when the row already has a
                        ' description or indicator, rather than testing the code.
                        If locVerbasExtras(Row).campo2 <> "" Or locVerbasExtras(Row).campo3 <> "" Then
                            supSMsgBox("Indicador Valor inválido!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 3
                            Exit Sub
                        End If
                    End If
                    ' Valid labels are stored in canonical casing.
                    If (UCase(Value) = "VALOR INTEGRAL") Then
                        locVerbasExtras(Row).campo3 = "Valor Integral"
                    End If
                    If (UCase(Value) = "VALOR MENSAL") Then
                        locVerbasExtras(Row).campo3 = "Valor Mensal"
                    End If
                    tgrExtrasPELDEVEX.Refresh(0)
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub


    Public Sub tgrSalarioPELDEVEX_Click()
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento do evento Click da Tabela
        '---------------------------------------------------------

        Try
            ' Same button and column handling as the other grids.
            sbbButtonBar.Buttons("Grava").Enabled = True
            sbbButtonBar.Buttons("Exclui").Enabled = True
            tgrSalarioPELDEVEX.ColumnIndex = 1

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub tgrSalarioPELDEVEX_ButtonClick()
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento da Tabela - botao de consulta acionado
        '        (funçao que carrega os itens do botao de consulta)
        '---------------------------------------------------------

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Same verba lookup, writing the choice into the salário grid.
            glbParametro = "Descrição"
            ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then
                supTGItemSelect(tgrSalarioPELDEVEX)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub tgrSalarioPELDEVEX_ColumnChange()
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento do evento ColumnChange da Tabela
        '---------------------------------------------------------

        Try
            ' Per-column help contexts for the salário grid, desktop only.
            If Not supAmbienteDesktop() Then Exit Sub

            Select Case tgrSalarioPELDEVEX.ColumnIndex

                Case 1 'Campo Verbas
                    CObj(tgrSalarioPELDEVEX).HelpContextID = 620010

                Case 2 'Campo Descriçao
                    CObj(tgrSalarioPELDEVEX).HelpContextID = 620011

                Case 3 'Campo Valor
                    CObj(tgrSalarioPELDEVEX).HelpContextID = 620012
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub tgrSalarioPELDEVEX_RowDelete(ByVal Row As Integer)
        '-----------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento do Evento Row Proccessing da Tabela
        '-----------------------------------------------------------

        Try
            ' Removes the row at the salário grid's current RowIndex.
            ExcluiLinhaSalario()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub tgrSalarioPELDEVEX_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Preencher as colunas da grid com as variaveis
        '---------------------------------------------------------

        Try
            'Exibe o Conteudo do Controle nas Colunas
            Select Case col
                Case 1
                    Value = locVerbasSalario(Row).campo1
                Case 2
                    Value = locVerbasSalario(Row).campo2
                Case 3
                    ' Stored letter or label both show as the label; an empty campo3 shows an
                    ' empty cell.
                    If locVerbasSalario(Row).campo3 = "VI" Or locVerbasSalario(Row).campo3 = "Valor Integral" Then Value = "Valor Integral"
                    If locVerbasSalario(Row).campo3 = "VM" Or locVerbasSalario(Row).campo3 = "Valor Mensal" Then Value = "Valor Mensal"
                    If locVerbasSalario(Row).campo3 = "" Then Value = ""
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub tgrSalarioPELDEVEX_RowInsert(ByVal Row As Integer)
        '-----------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento do evento RowInsert da Tabela
        '-----------------------------------------------------------

        Try
            ' Appends the new row at the end of the salário list.
            IncluiNovaLinhaSalario()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same column checks as the diárias grid, reported on tab 2, with the differences noted below.
    ''' </summary>
    Public Sub tgrSalarioPELDEVEX_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        '-------------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Para Todas as Colunas: Caso seja uma linha de Inclusão
        'define a proxima linha. Caso contringente se o Valor estiver 
        'diferente nao faz nada.
        '-------------------------------------------------------------

        Try
            If Not supValidaCampo(tgrSalarioPELDEVEX) Then Exit Sub

            'Habilita o botão grava
            sbbButtonBar.Buttons("Grava").Enabled = True

            'Seleciona o controle de acordo com a coluna corrente
            Select Case col

                Case 1

                    'Verifica se valor é zero
                    If (Value = "0") Then
                        ' The zero test here also counts the row's own stored code, so replacing
                        ' an existing code with "0" is refused.
                        If (Trim(locVerbasSalario(Row).campo1) <> "" Or Trim(locVerbasSalario(Row).campo2) <> "" Or Trim(locVerbasSalario(Row).campo3) <> "") Then
                            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 2
                            Exit Sub
                        End If
                    End If

                    If (Value = "") Then

                        ' Clearing the code of a non-final row removes it.
                        If Row < UBound6(locVerbasSalario, 1) Then
                            Cancel = True 'Evita que seja incluida uma nova linha na grid
                            Call ExcluiLinhaSalario()
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 2
                            Exit Sub
                        End If
                    Else
                        'Verifica se o codigo informado já existe

                        For x = 1 To UBound6(locVerbasSalario, 1)

                            ' Numeric duplicate test across the salário list.
                            If (Val(locVerbasSalario(x).campo1) = Val(Value)) And x <> Row And locVerbasSalario(x).campo1 <> "" Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                locMudaForcado = True
                                'Ir para a Aba que contem o erro
                                SSTabVerbas.Tab = 2
                                Exit Sub
                            End If
                        Next x

                        'Verifica a descrição do Item
                        locVerbasSalario(Row).campo2 = Procuraverba(Val(Value), " ")

                        If locVerbasSalario(Row).campo2 = "" Then
                            'Seta mensagem
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 2
                            Exit Sub
                        End If
                        tgrSalarioPELDEVEX.Refresh(0)
                    End If
                    ' Stored after both branches, as in the diárias grid.
                    locVerbasSalario(Row).campo1 = Value

                    'Indicador de Valor

                Case 3
                    ' A blank indicator is refused once the row has a code. On a non-final row
                    ' without a code it is cancelled quietly.
                    If (Value = "") Then
                        If Trim(locVerbasSalario(Row).campo1) <> "" Then
                            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 2
                            Exit Sub
                        End If
                        If Row < UBound6(locVerbasSalario, 1) Then
                            Cancel = True
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 2
                            Exit Sub
                        End If
                    End If
                    If Not (UCase(Value) = "VALOR MENSAL" Or UCase(Value) = "VALOR INTEGRAL") Then
                        ' The invalid-label test applies when any of code, description or
                        ' indicator is set.
                        If locVerbasSalario(Row).campo1 <> "" Or locVerbasSalario(Row).campo2 <> "" Or locVerbasSalario(Row).campo3 <> "" Then
                            supSMsgBox("Indicador Valor inválido!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 2
                            Exit Sub
                        End If
                    End If
                    If (UCase(Value) = "VALOR INTEGRAL") Then
                        locVerbasSalario(Row).campo3 = "Valor Integral"
                    End If
                    If (UCase(Value) = "VALOR MENSAL") Then
                        locVerbasSalario(Row).campo3 = "Valor Mensal"
                    End If
                    tgrSalarioPELDEVEX.Refresh(0)
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub


    Public Sub trgAbateTetoTCERO_Click()
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento do evento Click da Tabela
        '---------------------------------------------------------

        Try
            ' Same button and column handling as the other grids.
            sbbButtonBar.Buttons("Grava").Enabled = True
            sbbButtonBar.Buttons("Exclui").Enabled = True
            trgAbateTetoTCERO.ColumnIndex = 1

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub trgAbateTetoTCERO_ButtonClick()
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento da Tabela - botao de consulta acionado
        '        (funçao que carrega os itens do botao de consulta)
        '---------------------------------------------------------

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Same verba lookup, writing the choice into the abate teto grid.
            glbParametro = "Descrição"
            ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then
                supTGItemSelect(trgAbateTetoTCERO)
                SendKeys("{TAB}", False)
                glbItemSelect = Null6
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub trgAbateTetoTCERO_RowDelete(ByVal Row As Integer)
        '-----------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento do Evento Row Proccessing da Tabela
        '-----------------------------------------------------------

        Try
            ' Removes the row at the abate teto grid's current RowIndex.
            ExcluiLinhaAbateTeto()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub trgAbateTetoTCERO_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        '---------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Preencher as colunas da grid com as variaveis
        '---------------------------------------------------------

        Try
            'Exibe o Conteudo do Controle nas Colunas
            Select Case col
                Case 1
                    Value = locVerbasAbateTeto(Row).campo1
                Case 2
                    Value = locVerbasAbateTeto(Row).campo2
                Case 3
                    ' Stored letter or label both show as the label; an empty campo3 shows an
                    ' empty cell.
                    If locVerbasAbateTeto(Row).campo3 = "VI" Or locVerbasAbateTeto(Row).campo3 = "Valor Integral" Then Value = "Valor Integral"
                    If locVerbasAbateTeto(Row).campo3 = "VM" Or locVerbasAbateTeto(Row).campo3 = "Valor Mensal" Then Value = "Valor Mensal"
                    If locVerbasAbateTeto(Row).campo3 = "" Then Value = ""
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub trgAbateTetoTCERO_RowInsert(ByVal Row As Integer)
        '-----------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Tratamento do evento RowInsert da Tabela
        '-----------------------------------------------------------

        Try
            ' Appends the new row at the end of the abate teto list.
            IncluiNovaLinhaAbateTeto()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub trgAbateTetoTCERO_Leave()
        '------------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Validação de Obrigatoriedade quando sai do Grid
        'TabVerbas_Tab 4 (Carga do Grid Abate Teto)
        '------------------------------------------------------------

        Try
            If Not supValidaCampo(trgAbateTetoTCERO) Then Exit Sub

            ' Only leaving the abate teto grid triggers the indicator check.
            If Me.Form.ActiveControl6 Is trgAbateTetoTCERO Then Exit Sub

            'Valida indicador
            If Trim(locVerbasAbateTeto(trgAbateTetoTCERO.RowIndex).campo3) = "" And Trim(locVerbasAbateTeto(trgAbateTetoTCERO.RowIndex).campo1) <> "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                locMudaForcado = True
                'Ir para a Aba que contem o erro
                SSTabVerbas.Tab = 4
                ' Focus goes back to the abate teto indicator column.
                trgAbateTetoTCERO.ColumnIndex = 3
                supVoltaCampo(trgAbateTetoTCERO)
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Same column checks as the horas extras grid, reported on tab 4.
    ''' </summary>
    Public Sub trgAbateTetoTCERO_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        '-------------------------------------------------------------
        'PARAMETROS: RETORNO:
        'FUNCAO: Para Todas as Colunas: Caso seja uma linha de Inclusão
        'define a proxima linha. Caso contringente se o Valor estiver 
        'diferente nao faz nada.
        '-------------------------------------------------------------

        Try
            If Not supValidaCampo(trgAbateTetoTCERO) Then Exit Sub

            'Habilita o botão grava
            sbbButtonBar.Buttons("Grava").Enabled = True

            'Seleciona o controle de acordo com a coluna corrente
            Select Case col

                Case 1

                    'Verifica se valor é zero
                    If (Value = "0") Then
                        ' Code "0" is refused when the description or indicator is already set.
                        If (Trim(locVerbasAbateTeto(Row).campo2) <> "" Or Trim(locVerbasAbateTeto(Row).campo3) <> "") Then
                            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 4
                            Exit Sub
                        End If
                    End If

                    If (Value = "") Then

                        ' Clearing the code of a non-final row removes it.
                        If Row < UBound6(locVerbasAbateTeto, 1) Then
                            Cancel = True 'Evita que seja incluida uma nova linha na grid
                            Call ExcluiLinhaAbateTeto()
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 4
                            Exit Sub
                        End If
                    Else
                        'Verifica se o codigo informado já existe

                        For x = 1 To UBound6(locVerbasAbateTeto, 1)

                            ' Numeric duplicate test across the abate teto list.
                            If (Val(locVerbasAbateTeto(x).campo1) = Val(Value)) And x <> Row And locVerbasAbateTeto(x).campo1 <> "" Then
                                supSMsgBox("Verba já informada!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                locMudaForcado = True
                                'Ir para a Aba que contem o erro
                                SSTabVerbas.Tab = 4
                                Exit Sub
                            End If
                        Next x

                        'Verifica a descrição do Item
                        locVerbasAbateTeto(Row).campo2 = Procuraverba(Val(Value), " ")

                        ' An unknown code leaves campo2 empty and cancels the edit.
                        If locVerbasAbateTeto(Row).campo2 = "" Then
                            'Seta mensagem
                            supSMsgBox("Verba não cadastrada!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 4
                            Exit Sub
                        End If
                        trgAbateTetoTCERO.Refresh(0)
                    End If
                    ' Stored after both branches, so clearing the final entry row's code blanks
                    ' campo1.
                    locVerbasAbateTeto(Row).campo1 = Value

                    'Indicador de Valor

                Case 3
                    ' A blank indicator on a row with a code is refused. On a non-final row
                    ' without a code it is cancelled quietly.
                    If (Value = "") Then
                        If Trim(locVerbasAbateTeto(Row).campo1) <> "" Then
                            supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 4
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                        If Row < UBound6(locVerbasAbateTeto, 1) Then
                            Cancel = True
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 4
                            Exit Sub
                        End If
                    End If
                    If Not (UCase(Value) = "VALOR MENSAL" Or UCase(Value) = "VALOR INTEGRAL") Then
                        ' As for horas extras, the invalid-label test applies when the row has a
                        ' description or indicator.
                        If locVerbasAbateTeto(Row).campo2 <> "" Or locVerbasAbateTeto(Row).campo3 <> "" Then
                            supSMsgBox("Indicador Valor inválido!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            locMudaForcado = True
                            'Ir para a Aba que contem o erro
                            SSTabVerbas.Tab = 4
                            Exit Sub
                        End If
                    End If
                    ' Valid labels are stored in canonical casing before the grid redraws.
                    If (UCase(Value) = "VALOR INTEGRAL") Then
                        locVerbasAbateTeto(Row).campo3 = "Valor Integral"
                    End If
                    If (UCase(Value) = "VALOR MENSAL") Then
                        locVerbasAbateTeto(Row).campo3 = "Valor Mensal"
                    End If
                    trgAbateTetoTCERO.Refresh(0)
            End Select

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
End Class
