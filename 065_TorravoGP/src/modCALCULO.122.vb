' Builds SQL fragments that bring split-vacation concession data into a query only for calculation
' type 3, and merges one month's 13th-salary ficha entries into the in-memory verba table. The
' three fragment functions work as a set: a select column, a left join to PeriodoConcessao, and a
' date filter against a table alias the caller names. TransitaDecimoFolha reads the
' FichaFinanceira rows for the current employee and month. For each row it either records payment
' dates in shared module variables or merges quantities and values into arrayVerbaFicha, which it
' indexes through arrayVerbaApontador.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports VBLibrary
Imports SULibrary
Imports GP.Dominio

Partial Public Module modCALCULO

    ''' <summary>
    ''' For type 3 the column comes from the joined PeriodoConcessao row and falls back to 0 when
    ''' the left join finds no match. For every other type a literal 0 keeps the column list the
    ''' same shape.
    ''' </summary>
    Private Function FeriasFracionadasSqlFuncionariosCampo(parTipoCalculo As Integer) As String
        FeriasFracionadasSqlFuncionariosCampo = ", 0 As inTemDoisPeriodos"
        If parTipoCalculo = 3 Then
            FeriasFracionadasSqlFuncionariosCampo = ", coalesce(inTemDoisPeriodos,0)"
        End If
    End Function

    ''' <summary>
    ''' For any type other than 3 the function returns Nothing, which VB's &amp; concatenation
    ''' treats as an empty string, so callers can append it unconditionally.
    ''' </summary>
    Private Function FeriasFracionadasSqlFuncionarios(parTipoCalculo As Integer) As String
        If parTipoCalculo = 3 Then
            FeriasFracionadasSqlFuncionarios = " left join PeriodoConcessao on 
            PeriodoConcessao.cdMatricula = Funcionario.cdMatricula
            and PeriodoConcessao.sqContrato = Funcionario.sqContrato "
        End If
    End Function

    ''' <summary>
    ''' Keeps a row when the concession start, the payment date or the payroll payment date falls
    ''' inside parTabela's dtPontoDe..dtPontoAte window. It only makes sense together with the join
    ''' from FeriasFracionadasSqlFuncionarios.
    ''' </summary>
    Private Function FeriasFracionadasSqlFuncionariosFiltro(parTipoCalculo As Integer, parTabela As String) As String
        If parTipoCalculo = 3 Then
            FeriasFracionadasSqlFuncionariosFiltro = String.Format(" And ((PeriodoConcessao.dtInicioConcessao between {0}.dtPontoDe
             And {1}.dtPontoAte)
               or (PeriodoConcessao.dtPagamento between {2}.dtPontoDe
             And {3}.dtPontoAte
             )
             or (PeriodoConcessao.dtPgtoFolha between {4}.dtPontoDe
             And {5}.dtPontoAte
             )
             )", parTabela, parTabela, parTabela, parTabela, parTabela, parTabela)
        End If
    End Function

    Public Sub TransitaDecimoFolha(PData, PTipoCalculo)
        ' Moves PData to the first of its month. For example, a mid-March date becomes the 1st of
        ' March, and the upper bound below is one month later minus one day, the 31st of March.
        PData = VB6Methods.Format6("01/" & Month(PData) & "/" & Year(PData), "dd/mm/yyyy", 0, 0)
        glbSQL = "Select * FROM FichaFinanceira With(NOLOCK)"
        ' The employee and contract come from the current sncFuncionario record, so that recordset
        ' must already be positioned. Only enabled rows (sqHabilitacao > 0) of the requested
        ' calculation type are read.
        glbSQL &= " Where (cdMatricula =" & sncFuncionario("cdMatricula").Value
        glbSQL &= "    And sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
        glbSQL &= " And ((dtCompetencia "
        glbSQL &= "       Between #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL &= "           And #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PData)), "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL &= " And tpCalculo=" & PTipoCalculo & " And sqHabilitacao > 0)"
        ' If the recordset cannot be opened, nothing is merged.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWork2) Then
            Exit Sub
        End If
        Do While Not snpWork2.EOF
            ' A row is skipped only when the 13th is a D installment, the installation flag
            ' inNaoTransita13Folha is set, and the 13th type is not F. Type F rows always pass.
            If Not CBool(snpWorkDecimo("inParcela").Value = "D" And snpInstalacaoGeral("inNaoTransita13Folha").Value) OrElse snpWorkDecimo("Tp13Salario").Value = "F" Then
                ' Verba 1013 only supplies dates. For calculation types above 8, the 13th date
                ' follows the payroll date when InPagaFolhaMes is S and the row's DtPagamento
                ' otherwise. For lower types the row sets both the payroll and 13th dates. The
                ' vacation date is filled only if it is not already a date.
                If snpWork2("cdVerba").Value = 1013 Then
                    If GlcTipoCalculo > 8 Then
                        If snpWorkDecimo("InPagaFolhaMes").Value = "S" Then
                            locDtPagto13Slr = locDtPagtoFolha
                            If Not VB6Methods.IsDate6(locDtPagtoFerias) Then
                                locDtPagtoFerias = locDtPagtoFolha
                            End If
                        Else
                            locDtPagto13Slr = snpWork2("DtPagamento").Value
                            If Not VB6Methods.IsDate6(locDtPagtoFerias) Then
                                locDtPagtoFerias = snpWork2("DtPagamento").Value
                            End If
                        End If
                    Else
                        locDtPagtoFolha = snpWork2("DtPagamento").Value
                        locDtPagto13Slr = snpWork2("DtPagamento").Value
                        If Not VB6Methods.IsDate6(locDtPagtoFerias) Then
                            locDtPagtoFerias = snpWork2("DtPagamento").Value
                        End If
                    End If
                Else
                    locVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).cdverbaDestino
                    ' Rows whose verba maps to a destination of category V are not merged. Rows
                    ' with no destination (0 or less) continue.
                    If locVerbaDestino <= 0 OrElse arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).TpCategoria.Value <> "V" Then
                        ' Y becomes -1 (True) when the row must be carried. The ElseIf chain is
                        ' ordered: 1172, 1005 and 1007 are decided before the 13th type is
                        ' checked, and the 1116 rules apply only when the 13th type is neither A
                        ' nor D.
                        Y = 0
                        locVerbaOrigem = arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).cdverbaOrigem
                        If snpWork2("cdVerba").Value = 1172 Then
                            Y = -1
                        ElseIf snpWork2("cdVerba").Value = 1005 Then
                            Y = -1
                        ElseIf snpWork2("cdVerba").Value = 1007 Then
                            ' Verba 1007 is carried on every installment except F.
                            If snpWorkDecimo("inParcela").Value <> "F" Then
                                Y = -1
                            End If
                        ElseIf snpWorkDecimo("Tp13Salario").Value = "A" Then
                            Select Case locVerbaOrigem
                                Case 1134, 1135, 1136, 1137
                                    Y = -1
                            End Select
                        ElseIf snpWorkDecimo("Tp13Salario").Value = "D" Then
                            If snpWork2("cdVerba").Value = glcVerbaBase_Encargo13Slr Then
                                Y = -1
                            ElseIf snpWork2("cdVerba").Value = glcVerbaBase_EncargoEmp13Slr Then
                                Y = -1
                            ElseIf snpWork2("cdVerba").Value = glcVerbaDesc_Encargo13Slr Then
                                Y = -1
                            ElseIf snpWork2("cdVerba").Value = glcVerbaDesc_EncargoEmp13Slr Then
                                Y = -1
                            ElseIf snpInstalacaoGeral("cdVerbaAdtoDesconto").Value = snpWork2("cdVerba").Value Then
                                Y = -1
                            ElseIf locVerbaOrigem > 0 Then
                                Select Case locVerbaOrigem
                                    Case 1134, 1135, 1136, 1137, 1138, 1139
                                        Y = -1
                                    Case glcVerbaBase_Encargo13Slr
                                        Y = -1
                                    Case glcVerbaBase_EncargoEmp13Slr
                                        Y = -1
                                    Case glcVerbaDesc_Encargo13Slr
                                        Y = -1
                                    Case glcVerbaDesc_EncargoEmp13Slr
                                        Y = -1
                                End Select
                            End If
                        ElseIf snpWork2("cdVerba").Value = 1116 Then
                            Y = -1
                        Else
                            Select Case locVerbaOrigem
                                Case 1116, 1142, 1143
                                    Y = -1
                            End Select
                        End If
                        ' Overrides the chain above: in a type F, installment D run, verbas 1029
                        ' and 1194 are always carried.
                        If snpWorkDecimo("Tp13Salario").Value = "F" And snpWorkDecimo("inParcela").Value = "D" AndAlso (snpWork2("cdVerba").Value = 1029 Or snpWork2("cdVerba").Value = 1194) Then
                            Y = -1
                        End If
                        If Y <> 0 Then
                            ' Quantities always accumulate across rows, while how values are
                            ' stored depends on inRetificacao.
                            arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).qtIntegral += snpWork2("qtIntegral").Value
                            arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).QtMensal += snpWork2("QtMensal").Value
                            ' A verba that has no monthly value yet also has its integral value
                            ' reset before this row's values are applied.
                            If arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).vlMensal = 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).vlIntegral = 0
                            End If
                            ' B rows replace the values. D rows add to vlIntegralD, and any other
                            ' mark adds to vlIntegralC, so several retification rows sum up.
                            If snpWork2("inRetificacao").Value = "B" Then
                                If arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).TpCategoria.Value = "V" Or arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).TpCategoria.Value = "V" Then
                                    ' For category V, the values go into the normal fields when
                                    ' the 13th is paid with the month's payroll, or when this is
                                    ' the final installment with vacation in the payroll.
                                    ' Otherwise the monthly value is placed in vlIntegralC and
                                    ' added to the locVlrVantagem_C total.
                                    If snpWorkDecimo("InPagaFolhaMes").Value = "S" Or (snpWorkDecimo("inParcela").Value = "F" And locFeriasNaFolha = -1) Then
                                        arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).vlIntegral = snpWork2("vlIntegral").Value
                                        arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).vlMensal = snpWork2("vlMensal").Value
                                    Else
                                        arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).vlIntegralC = snpWork2("vlMensal").Value
                                        locVlrVantagem_C = locVlrVantagem_C + snpWork2("vlMensal").Value
                                    End If
                                Else
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).vlIntegral = snpWork2("vlIntegral").Value
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).vlMensal = snpWork2("vlMensal").Value
                                End If
                            ElseIf snpWork2("inRetificacao").Value = "D" Then
                                arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).vlIntegralD += snpWork2("vlMensal").Value
                            Else
                                arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).vlIntegralC += snpWork2("vlMensal").Value
                            End If
                            arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).vlAuxiliar += snpWork2("vlAuxiliar").Value
                            ' Unlike the other amounts, vlComplemento is overwritten, so the last
                            ' row read for a verba wins.
                            arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).vlComplemento.Value = snpWork2("vlComplemento").Value
                            arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).vlBaseCalculo += snpWork2("vlBaseCalculo").Value
                            ' Sets the write-to-ficha flag to S and the process flag to N for
                            ' every carried verba.
                            arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).inGravaFicha.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).inHabilitadoProcesso.Value = "N"
                            If snpWork2("cdVerba").Value = 1005 Or snpWork2("cdVerba").Value = 1007 Then
                                If GlcTipoCalculo = 1 Then
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "I"
                                Else
                                    arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "F"
                                End If
                            Else
                                arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).InHabilitadoMovto.Value = "I"
                            End If
                        End If
                    End If
                End If
            End If
            snpWork2.MoveNext()
        Loop
        ' The work recordset is closed only after a successful open and a full pass over the
        ' month's rows.
        snpWork2.Close()
    End Sub

End Module
