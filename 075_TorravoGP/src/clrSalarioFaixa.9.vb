' Detects which salary bands of a structure had their value changed and regenerates salary history
' for the people tied to those bands. funVerificaMudancaValorFaixa compares the current band array
' with the earlier snapshot and collects the codes of changed bands into glfArrayFaixaAtualizar.
' AtualizaHistoricoSalarial reads that array, so it has to run after the comparison. For each
' collected band it finds non-terminated employees, and function movements in force on glbDtRef,
' whose structure, group and sequence lead to that band, and calls GeraHistoricoSalarial for each
' row.
Imports GP.Comum
Imports SULibrary
Imports VBLibrary

Partial Public Class clrSalarioFaixa
    Inherits SULibrary.SUControlador

    Private dadosSelecaoFuncionario As New Seleciona

    ''' <summary>
    ''' Mask passed to supEditaMascara to format band codes before they are stripped back to stored
    ''' form for the queries.
    ''' </summary>
    Private glfMascara As String = ""
    Private glfMascaraN As String = ""
    Private glfNovoTexto As String = ""
    Private glfLinha As String = ""
    Private glfTeste As String = ""
    Private glfLinhaWork As String = ""
    Private glfMascaraNivel As String = ""

    Public WithEvents Cancela As SUControls.ISUCommandButton

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Private Function funVerificaMudancaValorFaixa() As Boolean
        '---------------------------------------------------------------------------------
  'Objetivo: Verifica se o valor da faixa foi modificada
  'Parametros: nenhum
  'Retorno: True  - Faixa foi modificada
  '         False - Faixa não foi modificada
  '---------------------------------------------------------------------------------

        Try
            funVerificaMudancaValorFaixa = False
            Dim shoIndiceArrayFaixa As Short = 0
            ' Slot 0 stays empty, so collected codes start at index 1, which is where
            ' AtualizaHistoricoSalarial begins reading.
            ReDim glfArrayFaixaAtualizar(0)
            ' The bound comes from the earlier snapshot, and both arrays are read at the same
            ' index. A band counts only when its code (campo1) is the same at that position and
            ' its campo4 differs.
            For shoIndiceArrayFaixa = 1 To VB6ArrayMethods.UBound6(glfArrayFaixaAnterior, 1)
                If glfArrayFaixa(shoIndiceArrayFaixa).campo1 = glfArrayFaixaAnterior(shoIndiceArrayFaixa).campo1 And glfArrayFaixa(shoIndiceArrayFaixa).campo4 <> glfArrayFaixaAnterior(shoIndiceArrayFaixa).campo4 Then
                    ' Grows the list by one and writes the code at the new top index. For example,
                    ' after two matches the bounds are 0 to 2 and the codes sit at 1 and 2.
                    ReDim Preserve glfArrayFaixaAtualizar(VB6ArrayMethods.UBound6(glfArrayFaixaAtualizar, 1) + 1)
                    glfArrayFaixaAtualizar(VB6ArrayMethods.UBound6(glfArrayFaixaAtualizar, 1)).campo1 = glfArrayFaixa(shoIndiceArrayFaixa).campo1
                    funVerificaMudancaValorFaixa = True
                End If
            Next
        Catch ex As Exception
            ' Any exception during the comparison is reported as no change.
            funVerificaMudancaValorFaixa = False
        End Try

    End Function

    ''' <summary>
    ''' The result is a Short, so the final True converts to -1. Every early Exit Function leaves
    ''' the default 0.
    ''' </summary>
    Private Function AtualizaHistoricoSalarial() As Short
        '------------------------------------------------------------------------------------------------
  'Objetivo: Atualiza os salários do funcionário com base na estrutura salarial x Grupo x sequencia
  '              e no Dados anteriores
  'Parâmetros: Nenhum
  'Retorno: True - histórico salarial atualizado
  '------------------------------------------------------------------------------------------------

        Dim rrAtualizaSalarios As DAORecordset
        Dim shoIndice, shoRetorno As Short
        Dim strFaixa As String
        Dim dtRefHistorico As String = ""

        shoIndice = 0

        ' An empty validity field uses glbDtRef. A month/year at or before glbDtRef's month
        ' becomes its first day. A later month leaves dtRefHistorico as an empty string.
        If Trim(mskDataValidade.Text) = "" Then
            dtRefHistorico = glbDtRef
        Else
            If VB6Methods.Format6(mskDataValidade.FormattedText, "yyyymm", 0, 0) <= VB6Methods.Format6(glbDtRef, "yyyymm", 0, 0) Then
                ' Prefixing "01/" to the typed month/year yields a day-first date for the first
                ' day of that month, which is then normalized to DD/MM/YYYY.
                dtRefHistorico = "01/" & mskDataValidade.FormattedText
                dtRefHistorico = VB6Methods.Format6(dtRefHistorico, "DD/MM/YYYY", 0, 0)
            End If
        End If

        'formatando no formato SP
        For shoIndice = 1 To VB6ArrayMethods.UBound6(glfArrayFaixaAtualizar, 1)
            ' Processing stops at the first empty code, because the list has no empty entries past
            ' the last match.
            If glfArrayFaixaAtualizar(shoIndice).campo1 = "" Then Exit For
            strFaixa = supEditaMascara(glfArrayFaixaAtualizar(shoIndice).campo1, glfMascara)
            ' Formatting with the mask and then stripping it turns the code into the form stored
            ' in SalarioFaixa.cdFaixaSalarial.
            strFaixa = supTiraMascara(strFaixa, glfRetorno)

            'Atualiza o histórico salarial
            If Not supCreateRecordset("SELECT Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.cdCargo, Funcionario.nrSequenciaFaixa, Funcionario.tpPagamento,cdFuncaoCargo,Funcionario.cdGrupoFaixaSalarial,Funcionario.cdEstruturaSalarial,nrNivelCargo" & _
                                  " FROM Funcionario, SalarioFaixa " & _
                                  " where SalarioFaixa.cdEstruturaSalarial = Funcionario.cdEstruturaSalarial" & _
                                  " and SalarioFaixa.cdGrupoFaixaSalarial = Funcionario.cdGrupoFaixaSalarial" & _
                                  " and SalarioFaixa.nrSequenciaFaixa = Funcionario.nrSequenciaFaixa" & _
                                  " AND  SalarioFaixa.cdEstruturaSalarial = " & Val(mskcdEstrutura.Text) & _
                                  " and SalarioFaixa.cdFaixaSalarial = '" & Replace(strFaixa, "'", "''") & "'" & _
                                  " and FUNCIONARIO.dtRescisao is NULL ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQL_OBRIGATORIO, glbPlataforma, rrAtualizaSalarios) Then Exit Function
            ' Rows are employees without dtRescisao whose structure, group and sequence join to
            ' the band with this code in the structure typed in mskcdEstrutura. Val turns
            ' non-numeric text into 0, and single quotes in the code are doubled for the SQL
            ' literal. A failed query exits returning 0.
            While Not rrAtualizaSalarios.EOF

                ' glfFormOrigem holds this form's name only during each GeraHistoricoSalarial call
                ' and is cleared after a successful one.
                glfFormOrigem = Me.Form.Name
                ' [rrAtualizaSalarios!nrNivelCargo] 0 = excluido 1 = cadastrado
                If Not GeraHistoricoSalarial(rrAtualizaSalarios!cdMatricula.Value, rrAtualizaSalarios!sqContrato.Value, glbDtRef, rrAtualizaSalarios!cdCargo.Value, rrAtualizaSalarios!nrNivelCargo.Value, rrAtualizaSalarios!cdFuncaoCargo.Value, mskCdMotivoReajuste.Text, 0, rrAtualizaSalarios!nrSequenciaFaixa.Value, rrAtualizaSalarios!cdGrupoFaixaSalarial.Value, rrAtualizaSalarios!cdEstruturaSalarial.Value, dtRefHistorico, "", False, rrAtualizaSalarios!tpPagamento.Value, 0, 4, False, 0, False) Then

                    ' On the first failing row the recordset is closed and the method exits
                    ' returning 0, so later rows and bands are not processed.
                    rrAtualizaSalarios.Close()
                    Exit Function
                End If
                glfFormOrigem = ""

                rrAtualizaSalarios.MoveNext()

            End While

            rrAtualizaSalarios.Close()

            ' The second pass covers function movements whose dtInicio to dtFim range includes
            ' glbDtRef, written as a #MM/DD/YYYY# literal, for employees without dtRescisao. It
            ' uses the same band join and code filter.
            If Not supCreateRecordset("SELECT MovimentoFuncao.cdMatricula, MovimentoFuncao.sqContrato, MovimentoFuncao.cdFuncao, " &
                                  " MovimentoFuncao.nrSequenciaFaixa, MovimentoFuncao.tpPagamentoFuncao,MovimentoFuncao.cdFuncaoCargo,MovimentoFuncao.cdGrupoFaixaSalarial,MovimentoFuncao.cdEstruturaSalarial,MovimentoFuncao.nrNivelCargo" &
                                  " FROM MovimentoFuncao, SalarioFaixa, Funcionario " &
                                  " where SalarioFaixa.cdEstruturaSalarial = MovimentoFuncao.cdEstruturaSalarial" &
                                  " and SalarioFaixa.cdGrupoFaixaSalarial = MovimentoFuncao.cdGrupoFaixaSalarial" &
                                  " and SalarioFaixa.nrSequenciaFaixa = MovimentoFuncao.nrSequenciaFaixa" & _
                                  " and  SalarioFaixa.cdEstruturaSalarial = " & Val(mskcdEstrutura.Text) & _
                                  " and funcionario.cdMatricula = MOVIMENTOFUNCAO.CdMatricula and FUNCIONARIO.SqContrato = MOVIMENTOFUNCAO.SqContrato" & _
                                  " and FUNCIONARIO.dtRescisao is NULL " & _
                                  " and #" & VB6Methods.Format6(glbDtRef, "MM/DD/YYYY", 0, 0) & "# BETWEEN MovimentoFuncao.dtInicio and MovimentoFuncao.dtFim " & _
                                  " and SalarioFaixa.cdFaixaSalarial = '" & Replace(strFaixa, "'", "''") & "'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQL_OBRIGATORIO, glbPlataforma, rrAtualizaSalarios) Then Exit Function
            ' The call below differs from the employee loop: it passes cdFuncao and
            ' tpPagamentoFuncao, and True in the two flag positions where that loop passed False.
            While Not rrAtualizaSalarios.EOF

                glfFormOrigem = Me.Form.Name
                ' [rrAtualizaSalarios!nrNivelCargo] 0 = excluido 1 = cadastrado
                If Not GeraHistoricoSalarial(rrAtualizaSalarios!cdMatricula.Value, rrAtualizaSalarios!sqContrato.Value, glbDtRef, rrAtualizaSalarios!cdFuncao.Value, rrAtualizaSalarios!nrNivelCargo.Value, rrAtualizaSalarios!cdFuncaoCargo.Value, mskCdMotivoReajuste.Text, 0, rrAtualizaSalarios!nrSequenciaFaixa.Value, rrAtualizaSalarios!cdGrupoFaixaSalarial.Value, rrAtualizaSalarios!cdEstruturaSalarial.Value, dtRefHistorico, "", True, rrAtualizaSalarios!tpPagamentoFuncao.Value, 0, 4, True, 0, False) Then

                    rrAtualizaSalarios.Close()
                    Exit Function
                End If
                glfFormOrigem = ""
                rrAtualizaSalarios.MoveNext()

            End While

            rrAtualizaSalarios.Close()

        Next 'for

        glfFormOrigem = ""
        ' Reached only when every band and every row of both queries succeeded.
        AtualizaHistoricoSalarial = True

    End Function
End Class
