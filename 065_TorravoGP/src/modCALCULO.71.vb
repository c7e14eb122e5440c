' Computes formula steps for payroll items (verbas) of the employee record in sncFuncionario,
' working through module-level globals rather than parameters and return values.
' FormulaCargoValorFaixa finds a salary-range amount from a job's structure, group and sequence,
' optionally scaled by an economic-indicator quote or replaced by a simulated value.
' FormulaFaixaCompara reads the coded formula text in glcForm_Substituido, takes floor and ceiling
' values from its @FVP and @FVT markers, dispatches on its fifth character to a calculation
' routine, then clamps the result. Results are left in glcForm_ValorEtapa, and problems are
' written to output file 1 rather than raised.
Option Strict Off
Option Explicit On
Imports GP.Dominio
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Partial Public Module modCALCULO

    ''' <summary>
    ''' Sets glcForm_ValorEtapa to a salary-range amount for verba PVerba. The job comes from the
    ''' employee row when glcForm_cdConteudoAtual is 0, otherwise from that value; the range
    ''' sequence likewise comes from the employee row or from glcForm_inMesReferAtual.
    ''' </summary>
    Public Sub FormulaCargoValorFaixa(PVerba)
        Dim locEstrutura As Short
        Dim locGFS As Short
        Dim locIndiceEco As Double

        locIndiceEco = 0

        If glcForm_cdConteudoAtual = 0 Then
            ' cargo do salário do próprio funcionário
            locCargo = sncFuncionario.Fields("cdCargo").Value
            locEstrutura = sncFuncionario.Fields("cdEstruturaSalarial").Value
            locGFS = sncFuncionario.Fields("cdGrupoFaixaSalarial").Value
        Else


            If glcForm_cdConteudoAtual > 9999 Then
                ' Codes above 9999 are only logged: structure and group stay 0 and locCargo keeps
                ' whatever it already held, so the range lookup below runs with those values.
                FilePrintLine6(1, "Funcionário: " & sncFuncionario.Fields("cdMatricula").Value & "/" & sncFuncionario.Fields("Sqcontrato").Value & " com Cargo > 9999 na Formula da Verba (" & PVerba & ")")
            Else
                locCargo = glcForm_cdConteudoAtual
                locEstrutura = 0
                locGFS = 0

                ' Grouping yields one row per distinct structure and group pair the job appears
                ' in, and only the first row is taken.
                glbSQL = "Select cdCargo,cdEstruturaSalarial,cdGrupoFaixaSalarial FROM CargoSalarioFaixa "
                glbSQL = glbSQL & " Where cdCargo = " & locCargo
                glbSQL = glbSQL & " group by cdCargo,cdEstruturaSalarial,cdGrupoFaixaSalarial"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTbDynaset, glbPlataforma) Then
                End If

                If Not glbSnapShot.EOF Then
                    locEstrutura = glbSnapShot.Fields("cdEstruturaSalarial").Value
                    locGFS = glbSnapShot.Fields("cdGrupoFaixaSalarial").Value
                End If

                ' More than one row means the job sits in several groups, so the pair taken may
                ' not be the intended one; this is only reported, not resolved.
                If glbSnapShot.RecordCount > 1 Then
                    FilePrintLine6(1, "Funcionário: " & sncFuncionario.Fields("cdMatricula").Value & "/" & sncFuncionario.Fields("Sqcontrato").Value & " => Cargo com mais de um Grupo - Verba (" & PVerba & ") mudar Fórmula de 'CG' para 'FS'")
                End If
                glbSnapShot.Close()
            End If
        End If

        ' carregado ok o cargo correto

        If glcForm_inMesReferAtual = 0 Then
            ' sequencia do salário do próprio funcionário
            locNrSequenciaFaixa = sncFuncionario.Fields("nrSequenciaFaixa").Value
        Else
            locNrSequenciaFaixa = glcForm_inMesReferAtual
        End If

        ' One range row is expected per structure, group and sequence; only the current row of
        ' snpSalarioFaixa is read.
        glbSQL = "Select * FROM SalarioFaixa "
        glbSQL = glbSQL & " Where cdEstruturaSalarial = " & locEstrutura
        glbSQL = glbSQL & " and cdGrupoFaixaSalarial = " & locGFS
        glbSQL = glbSQL & " and nrSequenciaFaixa = " & locNrSequenciaFaixa

        ' If the query cannot be built, the procedure returns with glcForm_ValorEtapa unchanged
        ' after restoring the mouse pointer.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTbDynaset, glbPlataforma, snpSalarioFaixa) Then
            Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not snpSalarioFaixa.EOF Then
            ' A positive indicator code means the range value is stated in indicator units and is
            ' multiplied by that indicator's quote on glcDataCalculo.
            If snpSalarioFaixa.Fields("cdIndicadorEconomico").Value > 0 Then
                glbSQL = "Select * From Cotacao"
                glbSQL = glbSQL & " Where cdIndicador = " & snpSalarioFaixa.Fields("cdIndicadorEconomico").Value
                ' The date is written month-first between # delimiters, the Jet/Access date
                ' literal form.
                glbSQL = glbSQL & " and DtCotacao = #" & Format6(glcDataCalculo, "mm/dd/yyyy") & "# "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpTbDynaset, glbPlataforma) Then
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    locIndiceEco = glbSnapShot.Fields("VlCotacao").Value
                Else
                    ' With no quote for that date the factor stays 0, so every branch below that
                    ' multiplies by it yields 0.
                    locIndiceEco = 0
                    FilePrintLine6(1, Str6(sncFuncionario.Fields("cdMatricula").Value) & "/" & Str6(sncFuncionario.Fields("Sqcontrato").Value) & " Cargo(" & locCargo & ") Estrutura(" & locEstrutura & ") Grupo(" & locGFS & ") Seq(" & locNrSequenciaFaixa & ") da Formula Verba(" & PVerba & ") Ind.Econômico(" & snpSalarioFaixa.Fields("cdIndicadorEconomico").Value & ") Não Existe, assumiu Valor = 0")
                End If
                glbSnapShot.Close()
            End If


            ' 11/04/2018 Adicionado  funções de correção para verificar se tem:
            ' 1- Indicador Econômico
            ' 2 - Simulação Economica
            If locPSimulado <> 0 Then '    Como no Form o índide é ZERO, faz o cálculo normal
                ' verificar o vlSimulada
                If IsNull(snpSalarioFaixa.Fields("vlSimulado").Value) Then
                    ' With simulation active but no vlSimulado, the ordinary range value is used.
                    If snpSalarioFaixa.Fields("cdIndicadorEconomico").Value > 0 Then
                        glcForm_ValorEtapa = snpSalarioFaixa.Fields("vlFaixaSalarial").Value * locIndiceEco
                    Else
                        glcForm_ValorEtapa = snpSalarioFaixa.Fields("vlFaixaSalarial").Value
                    End If
                Else
                    ' Verifica se o VlSimulado tem valor maior que ZERO
                    If snpSalarioFaixa.Fields("vlSimulado").Value > 0 Then
                        ' A positive simulated value replaces the range value; e.g. vlSimulado
                        ' 2000 with quote 1.5 gives 3000.
                        If snpSalarioFaixa.Fields("cdIndicadorEconomico").Value > 0 Then
                            glcForm_ValorEtapa = snpSalarioFaixa.Fields("vlSimulado").Value * locIndiceEco
                        Else
                            glcForm_ValorEtapa = snpSalarioFaixa.Fields("vlSimulado").Value
                        End If
                    Else
                        ' A zero or negative simulated value falls back to vlFaixaSalarial.
                        If snpSalarioFaixa.Fields("cdIndicadorEconomico").Value > 0 Then
                            glcForm_ValorEtapa = snpSalarioFaixa.Fields("vlFaixaSalarial").Value * locIndiceEco
                        Else
                            glcForm_ValorEtapa = snpSalarioFaixa.Fields("vlFaixaSalarial").Value
                        End If
                    End If
                End If
            Else
                ' Verifica se tem Indicador Economico
                If snpSalarioFaixa.Fields("cdIndicadorEconomico").Value > 0 Then
                    ' Without simulation, e.g. vlFaixaSalarial 1200 and quote 2.5 give 3000; with
                    ' no indicator the 1200 is used as is.
                    glcForm_ValorEtapa = snpSalarioFaixa.Fields("vlFaixaSalarial").Value * locIndiceEco
                Else
                    glcForm_ValorEtapa = snpSalarioFaixa.Fields("vlFaixaSalarial").Value
                End If
            End If
        Else
            FilePrintLine6(1, Str6(sncFuncionario.Fields("cdMatricula").Value) & "/" & Str6(sncFuncionario.Fields("Sqcontrato").Value) & " Cargo(" & locCargo & ") Estrutura(" & locEstrutura & ") Grupo(" & locGFS & ") Seq(" & locNrSequenciaFaixa & ") da Formula Verba(" & PVerba & ") Não Existe, assumiu Valor=0")
            glcForm_ValorEtapa = 0
        End If

        snpSalarioFaixa.Close()
    End Sub

    ''' <summary>
    ''' Reads floor and ceiling from the formula text, runs the routine chosen by the formula type
    ''' character, then applies those limits to glcForm_ValorEtapa.
    ''' </summary>
    Public Sub FormulaFaixaCompara(pVerba As Short)
        Dim locFatorRPPS As String = "5"
        Dim TpFormula As String

        glcValorAux = 0
        glcValorAux1 = 0

        ' The floor is the text after @FVP, leaving out the one character just before @FVT; the
        ' ceiling is the text after @FVT up to the next @. CDbl raises an error if either piece is
        ' not numeric.
        glcValorPiso = CDbl(Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@FVP") + 4, InStr(glcForm_Substituido, "@FVT") - (InStr(glcForm_Substituido, "@FVP") + 5)))
        glcValorTeto = CDbl(Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@FVT") + 4, (InStr(InStr(glcForm_Substituido, "@FVT") + 5, glcForm_Substituido, "@")) - (InStr(glcForm_Substituido, "@FVT") + 4)))

        ' Position 5 holds the type: C cascade, V value, % percentage, 5 the RPPS rate routine
        ' with its code taken from between @COD and @FVP; any other character goes to
        ' FormulaFaixaRetorno.
        TpFormula = Mid(glcForm_Substituido, 5, 1)
        If TpFormula = "C" Then
            FormulaFaixaComparaCascata()
        ElseIf TpFormula = "V" Then
            FormulaFaixaComparaValor()
        ElseIf TpFormula = "%" Then
            FormulaFaixaComparaPercentual()
        ElseIf TpFormula = locFatorRPPS Then
            Dim Codigo As Integer = Integer.Parse(Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@COD") + 4, InStr(glcForm_Substituido, "@FVP") - 4 - InStr(glcForm_Substituido, "@COD")))
            FormulaRPPSAliquota(pVerba, Codigo)
        Else
            FormulaFaixaRetorno(Mid(glcForm_Substituido, 5, 1))
        End If

        ' A positive glcValorAux1 left by the called routine becomes the previous-step value; it
        ' was reset to 0 at the start so a stale value cannot carry over.
        If glcValorAux1 > 0 Then glcForm_ValorEtapaAnt = glcValorAux1
        ' Limits apply only for types C, V, % and 4, so type 5 results are never clamped, and a
        ' zero floor or ceiling means no limit. E.g. floor 100 and ceiling 500 turn 620 into 500
        ' and 80 into 100.
        If Mid(glcForm_Substituido, 5, 1) = "C" Or Mid(glcForm_Substituido, 5, 1) = "V" Or Mid(glcForm_Substituido, 5, 1) = "%" Or Mid(glcForm_Substituido, 5, 1) = "4" Then
            If glcValorPiso <> 0 Then
                If glcForm_ValorEtapa < glcValorPiso Then glcForm_ValorEtapa = glcValorPiso
            End If
            If glcValorTeto <> 0 Then
                If glcForm_ValorEtapa > glcValorTeto Then glcForm_ValorEtapa = glcValorTeto
            End If
        End If
    End Sub

    Public Sub FormulaFaixaComparaCascata()
        Dim locBase As Double

        Dim locValorBase As Double
        Dim locPerc As Double

        locBase = glcForm_ValorEtapaAnt
        glcValorAux = CDbl(Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@Q") + 2, (InStr(InStr(glcForm_Substituido, "@Q") + 2, glcForm_Substituido, "@?") - (InStr(glcForm_Substituido, "@Q") + 2))))

        For Y = 1 To glcValorAux
            glcValorIntervalo = CDbl(Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "I") + 2 + Len6(CStr(Y)), (InStr(InStr(glcForm_Substituido, "@" & Y & "I") + 2 + Len6(CStr(Y)), glcForm_Substituido, "@" & Y & "%")) - (InStr(glcForm_Substituido, "@" & Y & "I") + 2 + Len6(CStr(Y)))))
            glcPercentual = CDbl(Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "%") + 2 + Len6(CStr(Y)), (InStr(InStr(glcForm_Substituido, "@" & Y & "%") + 2 + Len6(CStr(Y)), glcForm_Substituido, "@" & Y & "V")) - (InStr(glcForm_Substituido, "@" & Y & "%") + 2 + Len6(CStr(Y)))))
            glcValor = CDbl(Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "V") + 2 + Len6(CStr(Y)), (InStr(InStr(glcForm_Substituido, "@" & Y & "V") + 2 + Len6(CStr(Y)), glcForm_Substituido, "@" & Y & "O")) - (InStr(glcForm_Substituido, "@" & Y & "V") + 2 + Len6(CStr(Y)))))
            glcOperador = CStr(Mid(glcForm_Substituido, InStr(glcForm_Substituido, "@" & Y & "O") + 2 + Len6(CStr(Y)), (InStr(InStr(glcForm_Substituido, "@" & Y & "O") + 2 + Len6(CStr(Y)), glcForm_Substituido, "@")) - (InStr(glcForm_Substituido, "@" & Y & "O") + 2 + Len6(CStr(Y)))))

            ' The band that holds the rest of the base is charged only on that rest and ends the
            ' loop; a zero percentage there ends it with no charge. Base left over after the last
            ' band adds nothing.
            If locBase <= glcValorIntervalo Then
                If glcPercentual = 0 Then
                    Exit For
                Else
                    locValorBase = locValorBase + glcPercentual
                    locPerc = locPerc + (locBase * glcPercentual / 100)
                    Exit For
                End If
            End If

            ' A band the base fully covers is charged on its whole width, which is then removed
            ' from the base. E.g. base 3000 with bands 1000 at 7.5, 1500 at 9 and 2000 at 12 gives
            ' 75 + 135 + 60 = 270.
            If glcPercentual <> 0 Then
                locValorBase = locValorBase + glcPercentual
                locPerc = locPerc + ((glcValorIntervalo * glcPercentual) / 100)
                locBase = locBase - glcValorIntervalo
                locBase = Format6(locBase, "0.00")
            End If

        Next Y
        ' The sum is rounded to two decimals through its formatted text.
        glcForm_ValorEtapa = Format6(locPerc, "0.00")
    End Sub

End Module
