Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoVariavel
    Inherits SULibrary.SUControlador

    '==============================================================
    ' Variáveis de módulo
    '==============================================================
    Private glfMovimento As Object(,)   'Array que armazena os dados do grid

    '-----------------------------------------------------------------------------------------------------------------
    Public Sub trgMovimento_FetchAttributes(ByVal Status As SUControls.SUGridCellStatusFlags, ByVal Split As Short, ByVal Row As Integer, ByVal Col As Short, ByRef FgColor As Integer, ByRef BgColor As Integer, ByRef FontStyle As SUControls.SUGridFontStyle)
        'VERIFICA SE UMA DETERMINADA CELULA PODE SER EDITADA OU NÃO
        '25-Mar-2004 Projeto GPCE002 Gerar movimento varivél para o cálculo do 13
        Try

            ' Points the grid's column reads at the row being painted rather than the current row.
            trgMovimento.ReferenceRow = Row

            '21-Jan-2005 alterado cor das linhas se vier de um arquivo de movimento
            If trgMovimento.ColumnText(11) = "Sim" Then
                FgColor = 0
                BgColor = 8454143
            End If
            ' "Mov" and "Dup" rows share one colour.
            If trgMovimento.ColumnText(11) = "Mov" Then
                FgColor = 0
                BgColor = 14745599
            End If
            If trgMovimento.ColumnText(11) = "Dup" Then
                FgColor = 0
                BgColor = 14745599
            End If

            '21-Set-2009 Projeto GPAD 111 - Cálculo de Férias
            '13-Mai-2015 Filtro - Chamado 625012
            If glfMovimento(16, Row) = 1 Then
                ' A row flagged 1 in column 16 takes this colour after the origin check, so it
                ' replaces any origin colour.
                FgColor = 0
                BgColor = 8454143
                ' Only the current row is locked, and the check at 55 unlocks the grid again
                ' whenever a row without the flag is painted.
                If trgMovimento.RowIndex = Row Then
                    trgMovimento.Editable = False
                End If
            Else
                trgMovimento.Editable = True
            End If

        Catch objError As Exception

        End Try
    End Sub
    '-----------------------------------------------------------------------------------------------------------------
    Public Sub trgMovimento_Enter()
        'SE A OPCAO FOR POR VALOR E O CAMPO FOR A MATRICULA, PULA PARA O PROXIMO
        Try
            'Se optar por Valor pular a coluna 1
            If trgMovimento.ColumnIndex = 1 And optMatricula.Value = True Then
                ' With Matricula selected, entering column 1 moves straight to the code column.
                trgMovimento.ColumnIndex = 5
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgMovimento_RowInsert(ByVal Row As Integer)
        'TRATA A INCLUSÃO DE UMA LINHA
        Try

            IncluiNovaLinha()

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgMovimento_RowDelete(ByVal Row As Integer)
        'TRATA A EXCLUSÃO DE UMA LINHA
        Try
            '09-ago-2016 Foi alterada para não excluir a linha fantasma posicionada
            If Row = 0 Or Row > VB6ArrayMethods.UBound6(glfMovimento, 2) Then
                Exit Sub
            End If

            '01-Set-2004 Não pode alterar movimento gerado
            If fugidVerbaMovimentoGerado(Val(glfMovimento(7, Row))) = True Then
                supSMsgBox("A verba está vinculada ao tipo de processo Movimento Variável Gerado e não pode ser excluída.", 48)
                Exit Sub
            End If
            '09-Mai-2012 Projeto GPEX-94 - Exclusão do Flag , não permitir deletar verbas com cálculo de salário retroativo
            'Não permitir excluir linhas com calculo salário retroativo habilitado
            '04/12/2015 Ajustado acesso padrão para instancia da linha na verificação do Retroativo.
            If glfMovimento(16, Row) = 1 Then
                supSMsgBox("A verba está vinculada ao Cálculo Salário Retroativo e não pode ser excluída.", 48)
                Exit Sub
            End If

            If optMatricula.Value = True Then
                ' Under Matricula, deletion also needs the Exclui button to be enabled.
                If Not sbbButtonBar.Buttons("Exclui").Enabled Then
                    Exit Sub
                End If
            End If

            excluilinha()


        Catch
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Sub
    Public Sub trgMovimento_KeyPress(ByRef KeyAscii As Short)
        'TRATA O PRESSIONAMENTO DE UMA TECLA
        Try
            'SE A MATRÍCULA ESTIVER PROTEGIDA E A PESSOA PRESSIONAR A TECLE TAB 
            'SE OPTOU EM SUBSTITUIR OU GERAR NOVOS SEM VERIFICAR A EXISTENCIA DA MESMA NO ARQUIVO DE MOVIMENTO
            If optValor.Value And (chkGera.Value Or chkSubstitui.Value) Then
                If trgMovimento.ColumnIndex = 1 Then
                    ' With Valor selected and generate or replace checked, column 1 accepts no
                    ' keys at all.
                    KeyAscii = 0
                    Exit Sub
                End If
            End If


            ' An upper bound of 0 means no data rows exist, so the row checks below are skipped.
            If VB6ArrayMethods.UBound6(glfMovimento, 2) = 0 Then
                Exit Sub
            End If

            ' Rows whose origin in column 15 is "Sim" or "Mov" drop the key and move on with TAB,
            ' so they cannot be typed into.
            If glfMovimento(15, trgMovimento.RowIndex) = "Sim" Or glfMovimento(15, trgMovimento.RowIndex) = "Mov" Then
                KeyAscii = 0
                SendKeys("{TAB}", False)
            End If

            ' Column 12 never accepts typed keys.
            If trgMovimento.ColumnIndex = 12 Then
                KeyAscii = 0
                Exit Sub
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgMovimento_Leave()
        '2016.07.06 - Projeto GPAD 1101 - Campos com máscara - chamado 659147
        Try

            supValidaCampo(trgMovimento)

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgMovimento_rowChange() Handles trgMovimento.RowChange
        'Após entrar na linha posicione no código
        Try
            ' Column 13 can only be edited on the first row, and every later row starts in column
            ' 5.
            If trgMovimento.RowIndex > 1 Then
                trgMovimento.Column(13).Editable = False
                trgMovimento.ColumnIndex = 5
            Else
                trgMovimento.Column(13).Editable = True
            End If

            If VB6ArrayMethods.UBound6(glfMovimento, 2) = 0 Then
                Exit Sub
            End If

            '19-Ago-2004 Projeto GP019 Não pode incluir na ocorrência
            If glfMovimento(15, trgMovimento.RowIndex) = "Sim" Or glfMovimento(15, trgMovimento.RowIndex) = "Não" Then
            End If


        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
