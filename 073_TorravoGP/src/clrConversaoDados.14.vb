' Imports a fixed-position company parameter text file into the payroll database, clearing earlier
' setup and calculation data on request. ConversaoParametros opens param2.fpg from the selected
' folder and starts a transaction. It then asks a series of yes/no questions that empty tables
' before any line is read. For each line it rewrites the Empresa row, the system RolEmpresas entry
' and InstalacaoGeral, and offers to delete computed payroll records. Each statement passes
' through the shared glbSQL string to supCreateRecordset, and lookups are read back through
' glbSnapShot, so a query's result must be read and closed before glbSQL is reused.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrConversaoDados
    Inherits SULibrary.SUControlador

#Region "Declaração de Objetos"
#End Region


    ''' <summary>
    ''' Reads columns from each line by 1-based position with Mid, so the layout is fixed: month in
    ''' 1-2, year in 3-6, name in 7-51, short name in 52-78, and flags further along. Answers to the
    ''' prompts before the loop are kept in the two Boolean flags and steer the work done inside it.
    ''' </summary>
    Private Sub ConversaoParametros()
        ' Left untyped because it only holds the text returned by FileLineInput6.
        Dim Linha
        ' Set once the user agrees to wipe the whole calculation tables for the previous
        ' competence. It then stays True for later lines, so the narrower deletes further down are
        ' skipped.
        Dim inDeletaEventosCalculoMesAberto As Boolean
        ' Set when the user imports the transport voucher setup. Inside the loop it chooses the
        ' fuller InstalacaoGeral update and the insert of a new InstalacaoValeTransporte row.
        Dim inCriouRegistroRecalculoSalario As Boolean

        ' Builds the path from the entry currently selected in the directory list.
        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\param2.fpg"

        ' File number 1 is shared with EOF6, FileLineInput6 and FileClose6 below, so all of them
        ' must use the same number.
        FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        ' Everything up to supCommitTrans runs in one transaction, including the prompt-driven
        ' deletes and the per-line updates.
        Call supBeginTrans()


        ' Answering Yes removes every row from DataPagamento and HabilitacaoCalculo before the
        ' file is read.
        If supFMsgBox("Exclui as Habilitações de Cálculo?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = vbYes Then
            glbSQL = "DELETE FROM DataPagamento "
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = False Then Exit Sub

            glbSQL = "DELETE FROM HabilitacaoCalculo "
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = False Then Exit Sub
        End If


        ' Has no WHERE clause, so every SegurancaVerba row is marked with 'S' in both flags.
        glbSQL = "Update SegurancaVerba set inGravouOK = 'S', inCalculoOK = 'S'"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = False Then Exit Sub


        ' Yes both empties InstalacaoValeTransporte and sets the flag that inserts its replacement
        ' row inside the loop.
        If supFMsgBox("Deseja importar a instalação do Vale Transporte?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = vbYes Then
            inCriouRegistroRecalculoSalario = True

            glbSQL = "DELETE FROM InstalacaoValeTransporte "
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = False Then Exit Sub
        End If

        ' Removes all salary history rows, whatever the file holds.
        If supFMsgBox("Exclui o Histórico Salarial?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = vbYes Then
            glbSQL = "Delete * from HistoricoSalarial"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = False Then Exit Sub
        End If

        ' For an empty file the loop is skipped, but the transaction is still committed and the
        ' file closed.
        If FileLen(locArquivotxt) > 0 Then

            ' Each line is processed in full, so a file with several lines applies the updates
            ' several times and the last line's values remain.
            Do While Not EOF6(1)
                Linha = FileLineInput6(1)

                ' The UPDATE has no WHERE clause, so every Empresa row takes these values,
                ' including CdEmpresa = glbCdEmpresa.
                glbSQL = "UPDATE Empresa SET "
                glbSQL = glbSQL & "nmEmpresa = """ & supDuplicaAspas(Converte_TextoC(Mid(Linha, 7, 45))) & """"
                glbSQL = glbSQL & ", NaEmpresa = """ & supDuplicaAspas(Converte_TextoC(Mid(Linha, 52, 27))) & """"
                ' Numeric columns are formatted with zero-padding masks and left unquoted, while
                ' text columns are wrapped in double quotes.
                glbSQL = glbSQL & ", TpInscricao = " & Format6(Mid(Linha, 331, 1), "0", 0, 0)
                glbSQL = glbSQL & ", CdAtividadeEconomica = " & Format6(Mid(Linha, 199, 5), "00000", 0, 0)
                glbSQL = glbSQL & ", NmAtividadeEconomica = """ & supDuplicaAspas(Converte_TextoC(Mid(Linha, 207, 30))) & """"
                glbSQL = glbSQL & ", CdAtividadeSecundaria = " & Format6(Mid(Linha, 177, 5), "00000", 0, 0)
                ' NrInscricao is written only when the 14 characters at 151 are numeric, otherwise
                ' the stored value is left as it was.
                If IsNumeric6(Mid(Linha, 151, 14)) Then
                    glbSQL = glbSQL & ", NrInscricao = " & supConverteNumeroFormatoAmericano(Format6(Mid(Linha, 151, 14), "00000000000000", 0, 0))
                End If
                glbSQL = glbSQL & ", TpEmpresa = """ & supDuplicaAspas((Mid(Linha, 300, 1))) & """"
                ' The date is built as day 01 plus month and year from the line, then rewritten as
                ' mm/dd/yyyy between # signs.
                glbSQL = glbSQL & ", DtFolha = #" & Format6("01/" & Format6(Mid(Linha, 1, 2), "00", 0, 0) & "/" & Format6(Mid(Linha, 3, 4), "0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                ' Kept as a day-first string, for example a line beginning 032024 gives
                ' "01/03/2024".
                glbDtRef = "01/" & Format6(Mid(Linha, 1, 2), "00", 0, 0) & "/" & Format6(Mid(Linha, 3, 4), "0000", 0, 0)
                glbSQL = glbSQL & ", TpCalculo = """ & supDuplicaAspas((" ")) & """"
                glbSQL = glbSQL & ", InSituacaoCalculo = """ & supDuplicaAspas((" ")) & """"
                glbSQL = glbSQL & ", DtAdiantamento = null"
                glbSQL = glbSQL & ", DtPagamentoFolha = null"
                ' Position 611 equal to "S" stores "C". Any other character, including a blank,
                ' stores "M".
                glbSQL = glbSQL & ", tpRegimeIR = """ & supDuplicaAspas(If(Mid(Linha, 611, 1) = "S", "C", "M")) & """"
                ' The remaining columns are reset to fixed defaults rather than read from the
                ' line.
                glbSQL = glbSQL & ", cdOrganograma = " & 1
                glbSQL = glbSQL & ", CdFilial = 1"
                glbSQL = glbSQL & ", CdCategoria = " & 0
                glbSQL = glbSQL & ", TpClasseFGTS = """ & supDuplicaAspas(("1")) & """"
                glbSQL = glbSQL & ", TpRecolhimentoFGTS = """ & supDuplicaAspas((" ")) & """"
                glbSQL = glbSQL & ", CdFilialRecFGTS = " & 0
                glbSQL = glbSQL & ", CdNaturezaJuridica = """ & supDuplicaAspas((Mid(Linha, 1322, 4))) & """"
                glbSQL = glbSQL & ", InFichaRegistro = """ & supDuplicaAspas((" ")) & """"
                glbSQL = glbSQL & ", NrFichaRegistro = " & 0
                glbSQL = glbSQL & ", cdEvento = " & 0
                glbSQL = glbSQL & ", cdEventoInstrucao = " & 1
                glbSQL = glbSQL & ", nrHabitantes = " & supConverteNumeroFormatoAmericano(0)
                glbSQL = glbSQL & ", inProvisao = " & -1
                glbSQL = glbSQL & ", inAdtoLiquido = " & -1
                glbSQL = glbSQL & ", cdEventoExamePeriodico = " & supConverteNumeroFormatoAmericano(0)
                glbSQL = glbSQL & ", CdEmpresa = " & glbCdEmpresa

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = False Then Exit Sub

                'Atualiza tabela de empresas do sistema
                glbSQL = "Select * from Parametros"
                ' Reads from the system database (glbDatabase), not the company one, and the
                ' result is taken from glbSnapShot.
                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = False Then Exit Sub

                glbParametro = False
                ' Only when NmPrefeitura equals "Empresa Demonstração" is inLicencaModulos
                ' cleared.
                If glbSnapShot("NmPrefeitura").Value = "Empresa Demonstração" Then
                    glbParametro = True
                End If
                ' Closed before glbSnapShot is reused by the lookup further down.
                glbSnapShot.Close()

                If glbParametro Then
                    glbSQL = "UPDATE Parametros SET inLicencaModulos = null"
                    If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = False Then Exit Sub
                End If

                'Atualiza RolEmpresas
                glbSQL = "UPDATE RolEmpresas SET "
                ' Copies the same name and short name as the Empresa update into the system list,
                ' limited to the current company code.
                glbSQL = glbSQL & "nmEmpresa = """ & supDuplicaAspas(Converte_TextoC(Mid(Linha, 7, 45))) & """"
                glbSQL = glbSQL & ", NaEmpresa = """ & supDuplicaAspas(Converte_TextoC(Mid(Linha, 52, 27))) & """"
                glbSQL = glbSQL & " where cdEmpresa =" & glbCdEmpresa

                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = False Then Exit Sub

                ' The fuller branch also resets the evolution motive codes and the transport
                ' voucher split, and sets the check-digit modulus.
                If inCriouRegistroRecalculoSalario Then
                    glbSQL = "Update InstalacaoGeral set "
                    ' Position 612 equal to "S" turns InUsoCargosSalarios on. Any other value
                    ' turns it off.
                    If Mid(Linha, 612, 1) = "S" Then
                        glbSQL = glbSQL & " InUsoCargosSalarios = 'S',"
                    Else
                        glbSQL = glbSQL & " InUsoCargosSalarios = 'N',"
                    End If
                    glbSQL = glbSQL & " cdMotivoEvolucaoFaixa = 0,"
                    glbSQL = glbSQL & " cdMotivoEvolucaoCargo = 0,"
                    glbSQL = glbSQL & " InQuebraValeTransporte = 0,"
                    ' "10" stores 10, and "00" or "11" store 11. Anything else shows a warning and
                    ' also stores 11, so the column always gets 10 or 11.
                    If Mid(Linha, 480, 2) = "10" Then
                        glbSQL = glbSQL & " inModuloCalculoDigito = " & Val(Mid(Linha, 480, 2))
                    ElseIf Mid(Linha, 480, 2) = "00" Or Mid(Linha, 480, 2) = "11" Then
                        glbSQL = glbSQL & " inModuloCalculoDigito = 11"
                    Else
                        supSMsgBox("Verifique Módulo de Cálculo do Dígito da Matrícula (Posição 480,2). Será considerado 11.", vbExclamation)
                        glbSQL = glbSQL & " inModuloCalculoDigito = 11"
                    End If

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = False Then Exit Sub

                    'Cria o Registro Inicial da Tabela InstalacaoValeTransporte.
                    glbSQL = "INSERT INTO InstalacaoValeTransporte ("
                    glbSQL = glbSQL & "CdLotacao, "
                    glbSQL = glbSQL & "PcValeTransporte) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & """" & supDuplicaAspas((" ")) & """"
                    ' The four digits at 614 are read as hundredths, for example "0600" gives Val
                    ' 600, and 600 / 100 stores 6.
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(Format6(Mid(Linha, 614, 4), "0000", 0, 0)) / 100)
                    glbSQL = glbSQL & ")"
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = False Then Exit Sub
                Else
                    ' Without the transport voucher import, only the cargos-and-salaries flag is
                    ' touched.
                    glbSQL = "Update InstalacaoGeral set "
                    If Mid(Linha, 612, 1) = "S" Then
                        glbSQL = glbSQL & " InUsoCargosSalarios = 'S'"
                    Else
                        glbSQL = glbSQL & " InUsoCargosSalarios = 'N'"
                    End If
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = False Then Exit Sub
                End If


                ' The competence offered is one month before the date built from positions 1-6.
                If supFMsgBox("Exclui cálculos efetuados na competência " & DateAdd6("m", -1, "01/" & Format6(Mid(Linha, 1, 2), "00", 0, 0) & "/" & Format6(Mid(Linha, 3, 4), "0000", 0, 0)) & "?", vbYesNo + vbQuestion, 0) = vbYes Then
                    ' Deletes only that month's rows with tpCalculo 9 and positive cdMatricula and
                    ' sqContrato. The three tables after it are emptied with no filter at all.
                    glbSQL = "Delete from FichaFinanceira"
                    glbSQL = glbSQL & " where cdMatricula > 0"
                    glbSQL = glbSQL & " and sqContrato > 0 "
                    glbSQL = glbSQL & " and dtCompetencia = #" & Format6(DateAdd6("m", -1, "01/" & Format6(Mid(Linha, 1, 2), "00", 0, 0) & "/" & Format6(Mid(Linha, 3, 4), "0000", 0, 0)), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " and tpCalculo = 9 "
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = False Then Exit Sub

                    glbSQL = "DELETE FROM BaseEncargos "
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = False Then Exit Sub

                    glbSQL = "DELETE FROM Liquido "
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = False Then Exit Sub

                    glbSQL = "DELETE FROM HistoricoMedia "
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = False Then Exit Sub

                    inDeletaEventosCalculoMesAberto = True
                End If

                ' Looks for any calculated row dated before the reference month whose tpCalculo is
                ' below 9. One row is enough to trigger the prompt.
                glbSQL = "Select top 1 cdMatricula,sqContrato from FichaFinanceira"
                glbSQL = glbSQL & " where cdMatricula > 0"
                glbSQL = glbSQL & " and sqContrato > 0 "
                glbSQL = glbSQL & " and dtCompetencia < #" & Format6("01/" & Format6(Mid(Linha, 1, 2), "00", 0, 0) & "/" & Format6(Mid(Linha, 3, 4), "0000", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " and tpCalculo < 9 "
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = False Then Exit Sub
                If Not glbSnapShot.EOF Then
                    If supFMsgBox("Existem fichas financeiras diferentes da Folha Mensal. Confirma a exclusão?", vbYesNo + vbQuestion, 0) = vbYes Then
                        ' The delete covers every tpCalculo other than 9, with no date filter, so
                        ' it reaches wider than the lookup that triggered it.
                        glbSQL = "Delete from FichaFinanceira"
                        glbSQL = glbSQL & " where cdMatricula > 0"
                        glbSQL = glbSQL & " and sqContrato > 0 "
                        glbSQL = glbSQL & " and tpCalculo <> 9 "
                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = False Then Exit Sub

                        ' Skipped when the previous-competence prompt already emptied these
                        ' tables, since nothing would be left to filter.
                        If inDeletaEventosCalculoMesAberto = False Then
                            glbSQL = "Delete from BaseEncargos"
                            glbSQL = glbSQL & " where cdMatricula > 0"
                            glbSQL = glbSQL & " and sqContrato > 0 "
                            glbSQL = glbSQL & " and tpCalculo <> 9 "
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = False Then Exit Sub

                            glbSQL = "Delete from Liquido"
                            glbSQL = glbSQL & " where cdMatricula > 0"
                            glbSQL = glbSQL & " and sqContrato > 0 "
                            glbSQL = glbSQL & " and tpCalculo <> 9 "
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = False Then Exit Sub

                            glbSQL = "Delete from HistoricoMedia"
                            glbSQL = glbSQL & " where cdMatricula > 0"
                            glbSQL = glbSQL & " and sqContrato > 0 "
                            glbSQL = glbSQL & " and tpCalculo <> 9 "
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) = False Then Exit Sub
                        End If
                    End If
                End If

                ' Closes the lookup snapshot from the FichaFinanceira query on every pass, whether
                ' or not rows were deleted.
                glbSnapShot.Close()


            Loop

        End If

        ' Reached only when every statement succeeded, since each failure leaves the method
        ' through Exit Sub before this point.
        Call supCommitTrans()

        FileClose6(1)
        Call MostraMensagemTempoExecucao()

    End Sub

End Class
