' Totals payroll amounts by category for the employee and contract that snpFuncionario currently
' points to. Each Busca routine filters snpFilterFicha to that employee's rows plus a
' category-specific SQL suffix, and walks the snapshot. It passes every row to CalculaValor with a
' fixed type code and then raises a negative total to zero. CalculaValor reads the running total
' for that code into locValor, adds or subtracts the row's amount, and writes the result back. The
' totals are never reset here, so each call adds to whatever value its total already holds.
Imports GP.Comum
Imports System.Windows.Forms.Cursors
Imports Microsoft.Win32

Imports VBLibrary
Imports SULibrary.modSULIB

Partial Friend Class frmRMIPGera
	Inherits frmBase

    ''' <summary>
    ''' Sums the gratification rows into locVlGratificacao through CalculaValor with type code 3.
    ''' </summary>
    Private Sub BuscaValorGratificacao()
        ' glbSQL is shared and rebuilt from scratch here, so whatever filter text it held before
        ' is discarded.
        glbSQL = "cdMatricula = " & snpFuncionario!cdMatricula.Value
        glbSQL = glbSQL & (" AND sqContrato = " & snpFuncionario!Sqcontrato.Value)
        ' The suffix is appended directly after the contract number with no separator, so it must
        ' carry its own leading space and operator for the filter to parse.
        glbSQL = glbSQL & locSqlGratificacao

        ' The Filter applies only to recordsets opened from snpFilterFicha afterwards, which is
        ' why the snapshot is opened on the next line.
        snpFilterFicha.Filter = glbSQL
        snpWork = snpFilterFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        ' An employee with no matching rows leaves the total exactly as it was before the call.
        While Not snpWork.EOF
            Call CalculaValor(3, snpWork!inOperacao.Value, snpWork!InValor.Value, snpWork!TpCategoria.Value, snpWork!vlMensal.Value, snpWork!vlIntegral.Value, snpWork!inRetificacao.Value)

            snpWork.MoveNext()
        End While

        snpWork.Close()

        ' The clamp runs only after all rows, so intermediate negatives can still cancel out. For
        ' example, +50 then -80 gives -30, which is stored as 0.
        If locVlGratificacao < 0 Then locVlGratificacao = 0
    End Sub

    ''' <summary>
    ''' Same pattern as the gratification routine, using type code 4 and locVlOutrasVantags.
    ''' </summary>
    Private Sub BuscaValorOutrasVantagens()
        glbSQL = "cdMatricula = " & snpFuncionario!cdMatricula.Value
        glbSQL = glbSQL & (" AND sqContrato = " & snpFuncionario!Sqcontrato.Value)
        glbSQL = glbSQL & locSqlOutrasVantagens

        snpFilterFicha.Filter = glbSQL
        snpWork = snpFilterFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        While Not snpWork.EOF
            Call CalculaValor(4, snpWork!inOperacao.Value, snpWork!InValor.Value, snpWork!TpCategoria.Value, snpWork!vlMensal.Value, snpWork!vlIntegral.Value, snpWork!inRetificacao.Value)

            snpWork.MoveNext()
        End While

        snpWork.Close()

        If locVlOutrasVantags < 0 Then locVlOutrasVantags = 0
    End Sub

    ''' <summary>
    ''' Same pattern with type code 7, accumulating into locVlOutrasVantEventuais.
    ''' </summary>
    Private Sub BuscaValorOutrasVEventuais()
        glbSQL = "cdMatricula = " & snpFuncionario!cdMatricula.Value
        glbSQL = glbSQL & (" AND sqContrato = " & snpFuncionario!Sqcontrato.Value)
        glbSQL = glbSQL & locSqlOutrasVantEventuais

        snpFilterFicha.Filter = glbSQL
        snpWork = snpFilterFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        While Not snpWork.EOF
            Call CalculaValor(7, snpWork!inOperacao.Value, snpWork!InValor.Value, snpWork!TpCategoria.Value, snpWork!vlMensal.Value, snpWork!vlIntegral.Value, snpWork!inRetificacao.Value)

            snpWork.MoveNext()
        End While

        snpWork.Close()

        If locVlOutrasVantEventuais < 0 Then locVlOutrasVantEventuais = 0
    End Sub

    ''' <summary>
    ''' Same pattern with type code 6, accumulating into locVlOutrasVantNormais.
    ''' </summary>
    Private Sub BuscaValorOutrasVNormais()
        glbSQL = "cdMatricula = " & snpFuncionario!cdMatricula.Value
        glbSQL = glbSQL & (" AND sqContrato = " & snpFuncionario!Sqcontrato.Value)
        glbSQL = glbSQL & locSqlOutrasVantNormais

        snpFilterFicha.Filter = glbSQL
        snpWork = snpFilterFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        While Not snpWork.EOF
            Call CalculaValor(6, snpWork!inOperacao.Value, snpWork!InValor.Value, snpWork!TpCategoria.Value, snpWork!vlMensal.Value, snpWork!vlIntegral.Value, snpWork!inRetificacao.Value)

            snpWork.MoveNext()
        End While

        snpWork.Close()

        If locVlOutrasVantNormais < 0 Then locVlOutrasVantNormais = 0
    End Sub

    ''' <summary>
    ''' Same pattern with type code 11, accumulating into locVlRedutor, which is likewise floored at
    ''' zero.
    ''' </summary>
    Private Sub BuscaValorRedutor()
        glbSQL = "cdMatricula = " & snpFuncionario!cdMatricula.Value
        glbSQL = glbSQL & (" AND sqContrato = " & snpFuncionario!Sqcontrato.Value)
        glbSQL = glbSQL & locSqlRedutor

        snpFilterFicha.Filter = glbSQL
        snpWork = snpFilterFicha.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        While Not snpWork.EOF
            Call CalculaValor(11, snpWork!inOperacao.Value, snpWork!InValor.Value, snpWork!TpCategoria.Value, snpWork!vlMensal.Value, snpWork!vlIntegral.Value, snpWork!inRetificacao.Value)

            snpWork.MoveNext()
        End While

        snpWork.Close()

        If locVlRedutor < 0 Then locVlRedutor = 0
    End Sub

    ''' <summary>
    ''' Applies one row's amount to the running total selected by PTipo. The amount is pVlMensal
    ''' when PValor is "VM", and pVlIntegral for any other PValor. Whether it is added or subtracted
    ''' depends on the operator, the category and the retification flag together.
    ''' </summary>
    Private Sub CalculaValor(ByVal PTipo As Object, ByVal POperacao As Object, ByVal PValor As Object, ByVal pTpCategoria As Object, ByVal pVlMensal As Object, ByVal pVlIntegral As Object, ByVal pinRetificacao As Object)
        ' Loads the selected total into the shared locValor so the sign logic below works on a
        ' single variable. The matching Select at the end stores the result back.
        Select Case PTipo
            Case 1 'Salario
                locValor = locvlSalario

            Case 2 'AdicTempServ
                locValor = locVlAdicTempServ

            Case 3 'Gratificacao
                locValor = locVlGratificacao

            Case 4 'OutrasVantags
                locValor = locVlOutrasVantags

            Case 5 '13Salario
                locValor = locVl13Salario

            Case 6 'OutrasVantNormais
                locValor = locVlOutrasVantNormais

            Case 7 'OutrasVantEventuais
                locValor = locVlOutrasVantEventuais

            Case 8 'Atrasados
                locValor = locVlAtrasados

            Case 9 'DescPrevid
                locValor = locVlDescPrevid

            Case 10 'Faltas
                locValor = locVlFaltas

            Case 11 'locVlRedutor
                locValor = locVlRedutor

            Case 12 'DevRest
                locValor = locVlDevRest

            Case 13 'Ferias
                locValor = locVlFerias

            Case 14 'Processo
                locValor = locVlProcesso

            Case 15 'EncargosINSS
                locValor = locVlEncargosINSS

            Case 16 'EncargosFGTS
                locValor = locVlEncargosFGTS

            Case 17 'EncargosOutros
                locValor = locVlEncargosOutros

        End Select

        ' With the usual flag, categories "P", "V" and "D" add on "+" and subtract otherwise,
        ' while "F" does the opposite. Each category has one flag value that reverses its usual
        ' sign.
        Select Case pTpCategoria
            Case "P", "V" 'Positiva e Vantagem Pessoal

                ' The flag "D" reverses the sign for positive categories. For example, total 100,
                ' operator "+", "VM", monthly value 30 gives 70 instead of 130.
                Select Case pinRetificacao
                    Case "D" 'Desconsidera
                        If POperacao = "+" Then
                            locValor -= (If(PValor = "VM", pVlMensal, pVlIntegral))
                        Else
                            locValor += (If(PValor = "VM", pVlMensal, pVlIntegral))
                        End If

                    Case Else
                        If POperacao = "+" Then
                            locValor += (If(PValor = "VM", pVlMensal, pVlIntegral))
                        Else
                            locValor -= (If(PValor = "VM", pVlMensal, pVlIntegral))
                        End If

                End Select

            Case "D" 'Negativa

                ' Only the flag "C" reverses the sign here. The flag "D" has no special meaning
                ' for this category.
                Select Case pinRetificacao
                    Case "C" 'Altera Sinal do Dependente
                        If POperacao = "+" Then
                            locValor -= (If(PValor = "VM", pVlMensal, pVlIntegral))
                        Else
                            locValor += (If(PValor = "VM", pVlMensal, pVlIntegral))
                        End If

                    Case Else
                        If POperacao = "+" Then
                            locValor += (If(PValor = "VM", pVlMensal, pVlIntegral))
                        Else
                            locValor -= (If(PValor = "VM", pVlMensal, pVlIntegral))
                        End If
                End Select

            ' A fixed category subtracts on "+" by default. Only the flag "B" restores plain
            ' addition, e.g. total 100, "+", integral 40 gives 60 normally and 140 with "B".
            Case "F" 'Fixa

                Select Case pinRetificacao
                    Case "B" 'Altera Sinal do Linha Branca
                        If POperacao = "+" Then
                            locValor += (If(PValor = "VM", pVlMensal, pVlIntegral))
                        Else
                            locValor -= (If(PValor = "VM", pVlMensal, pVlIntegral))
                        End If

                    Case Else
                        If POperacao = "+" Then
                            locValor -= (If(PValor = "VM", pVlMensal, pVlIntegral))
                        Else
                            locValor += (If(PValor = "VM", pVlMensal, pVlIntegral))
                        End If
                End Select

            ' Any other category, including an empty one, uses the plain operator sign and ignores
            ' the retification flag.
            Case Else
                If POperacao = "+" Then
                    locValor += (If(PValor = "VM", pVlMensal, pVlIntegral))
                Else
                    locValor -= (If(PValor = "VM", pVlMensal, pVlIntegral))
                End If

        End Select

        ' Writes locValor back into the total that was read at the start. This must use the same
        ' code mapping as the first Select, or one category's amount would land in another's
        ' total.
        Select Case PTipo
            Case 1 'Salario
                locvlSalario = locValor

            Case 2 'AdicTempServ
                locVlAdicTempServ = locValor

            Case 3 'Gratificacao
                locVlGratificacao = locValor

            Case 4 'OutrasVantags
                locVlOutrasVantags = locValor

            Case 5 '13Salario
                locVl13Salario = locValor

            Case 6 'OutrasVantNormais
                locVlOutrasVantNormais = locValor

            Case 7 'OutrasVantEventuais
                locVlOutrasVantEventuais = locValor

            Case 8 'Atrasados
                locVlAtrasados = locValor

            Case 9 'DescPrevid
                locVlDescPrevid = locValor

            Case 10 'Faltas
                locVlFaltas = locValor

            Case 11 'locVlRedutor
                locVlRedutor = locValor

            Case 12 'DevRest
                locVlDevRest = locValor

            Case 13 'Ferias
                locVlFerias = locValor

            Case 14 'Processo
                locVlProcesso = locValor

            Case 15 'EncargosINSS
                locVlEncargosINSS = locValor

            Case 16 'EncargosFGTS
                locVlEncargosFGTS = locValor

            Case 17 'EncargosOutros
                locVlEncargosOutros = locValor

        End Select
    End Sub

End Class
