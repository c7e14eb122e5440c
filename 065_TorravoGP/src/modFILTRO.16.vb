' Builds and checks employee filters for reports and generators, using shared module state.
' MontaFiltroGerador turns the ArrayFiltroRel rows that belong to one table into SQL conditions.
' ValidaFiltro resolves each used glbArrayFiltro row through BuscaConteudo to True or False, joins
' the results with their connectors and evaluates the resulting boolean expression with
' clsAnalisadorExpressoes. It also rebuilds locFiltroSubstitui as it goes.
' ValidaConteudoOcorrencia compares a single value by type and operator, and TotalValeTransporte
' totals the recordset held in ArraySnapshot(39).
' HabilitaGeraTabelaIndicadorFuncionalFiltroGerador prepares indicator data and leaves the
' resulting table name in GlbNmTabelaWorkIndicadorFuncional.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports GARMETIX.GP.AcessoDados

Partial Module modFILTRO


    '-------------------------------------------------------------------------------
    ' Data de criação.: 07/06/2021
    ' Sistema.........: frmGerador
    ' Função..........: MontaFiltroGerador
    ' Objetivo
    '       Monta o trecho do filtro da tabela que será usado para a geração do gerador
    ' Parâmetros......:
    ' Retorno.........: filtro montado
    '-------------------------------------------------------------------------------
    Public Function MontaFiltroGerador(ByVal parTabela As String) As String

        Dim Index As Short
        Dim lcFiltroGerador As String = ""

        ' Walks the second dimension of ArrayFiltroRel from 1. Within each column, row 3 is the
        ' operator, row 4 the value, row 5 the type code, row 8 the table and row 9 the field.
        For Index = 1 To VB6ArrayMethods.UBound6(ArrayFiltroRel, 2)

            ' Case-insensitive substring test. A row whose table is "Cargo" is included when
            ' parTabela is "Funcionario, Cargo".
            If InStr(UCase(parTabela), UCase(ArrayFiltroRel(8, Index))) > 0 Then
                ' Rows lacking an operator or a value add nothing to the filter.
                If Trim(ArrayFiltroRel(3, Index)) <> "" And Trim(ArrayFiltroRel(4, Index)) <> "" Then
                    ' Only type codes A, N and D produce a clause. Any other code is skipped.
                    Select Case ArrayFiltroRel(5, Index)
                        Case "A"
                            ' Text equality is written as LIKE so that wildcards in the value
                            ' work. For example, table Funcionario, field nmPessoa, "=" and ANA*
                            ' give: and Funcionario.nmPessoa LIKE "ANA*".
                            If ArrayFiltroRel(3, Index) = "=" Then
                                lcFiltroGerador = lcFiltroGerador & " and " & ArrayFiltroRel(8, Index) & "." & ArrayFiltroRel(9, Index) & " LIKE " & Chr(34) & supDuplicaAspas(ArrayFiltroRel(4, Index)) & Chr(34)
                            Else
                                ' Other text operators keep their own symbol. The value is still
                                ' passed through supDuplicaAspas and wrapped in double quotes.
                                lcFiltroGerador = lcFiltroGerador & " and " & ArrayFiltroRel(8, Index) & "." & ArrayFiltroRel(9, Index) & " " & ArrayFiltroRel(3, Index) & " " & Chr(34) & supDuplicaAspas(ArrayFiltroRel(4, Index)) & Chr(34)
                            End If
                        Case "N"
                            ' Numeric values go in unquoted, after
                            ' supConverteNumeroFormatoAmericano.
                            lcFiltroGerador = lcFiltroGerador & " and " & ArrayFiltroRel(8, Index) & "." & ArrayFiltroRel(9, Index) & " " & ArrayFiltroRel(3, Index) & " " & supConverteNumeroFormatoAmericano(ArrayFiltroRel(4, Index))
                        Case "D"
                            ' Dates are written as #mm/dd/yyyy# literals. A value read as 7 June
                            ' 2021 becomes #06/07/2021#.
                            lcFiltroGerador = lcFiltroGerador & " and " & ArrayFiltroRel(8, Index) & "." & ArrayFiltroRel(9, Index) & " " & ArrayFiltroRel(3, Index) & " #" & VB6Methods.Format6(ArrayFiltroRel(4, Index), "mm/dd/yyyy", 0, 0) & "#"
                    End Select
                End If
            End If
        Next

        ' Every clause starts with " and ", so the result is either empty or begins with " and ".
        ' The caller must append it after an existing condition.
        Return lcFiltroGerador

    End Function

    ''' <summary>
    ''' POpcao "Q" returns the total number of passes. Any other value returns the total amount
    ''' spent. Both are formatted with two decimals.
    ''' </summary>
    Public Function TotalValeTransporte(POpcao) As String

        ' vaPar accumulates the number of passes and vaImpar the amount spent.
        Dim vaPar As Double = 0
        Dim vaImpar As Double = 0

        ' Reading starts at the recordset's current position, so records before the cursor are not
        ' counted.
        While Not ArraySnapshot(39).EOF
            vaImpar = vaImpar + ArraySnapshot(39).Fields("vlGasto").Value
            ' Informed days take precedence when positive. With 2 passes a day, informed 0 and
            ' calculated 22, the row adds 44. With informed 10, it adds 20.
            If ArraySnapshot(39).Fields("qtDiasInformado").Value > 0 Then
                vaPar = vaPar + (ArraySnapshot(39).Fields("qtValesPorDia").Value * ArraySnapshot(39).Fields("qtDiasInformado").Value)
            Else
                vaPar = vaPar + (ArraySnapshot(39).Fields("qtValesPorDia").Value * ArraySnapshot(39).Fields("qtDiasCalculado").Value)
            End If
            ArraySnapshot(39).MoveNext()
        End While

        ' Rewinds the shared recordset so that later readers of ArraySnapshot(39) start at the
        ' first record.
        ArraySnapshot(39).MoveFirst()

        If POpcao = "Q" Then
            TotalValeTransporte = VB6Methods.Format6(vaPar, "0.00", 0, 0)
        Else
            TotalValeTransporte = VB6Methods.Format6(vaImpar, "0.00", 0, 0)
        End If

    End Function

    ''' <summary>
    ''' Returns -1 when the database value satisfies the filter and 0 otherwise. The parameters are
    ''' untyped and converted as each branch needs.
    ''' </summary>
    Public Function ValidaConteudoOcorrencia(ByVal PConteudoFiltro, ByVal PConteudoBaseDados, ByVal PTipo, ByVal POperador, ByVal PDecimais) As Short

        ValidaConteudoOcorrencia = 0

        If PTipo = "N" Then
            ' The comparison happens only in the Else branch. An empty numeric database value
            ' therefore always returns 0, whatever the operator.
            If PConteudoBaseDados = "" Then
                PConteudoBaseDados = "0"
            Else
                ' Rounds the database value to PDecimais places before comparing. With PDecimais 2
                ' the mask is "0.00", so 3.456 becomes 3.46 and matches a filter of 3.46 with "=".
                PConteudoBaseDados = VB6Methods.Format6(PConteudoBaseDados, "0." & VB6Methods.String6(PDecimais, "0"), 0, 0)
                ' An operator outside these six cases leaves the result at 0.
                Select Case POperador
                    Case "="
                        If CDbl(PConteudoBaseDados) = CDbl(PConteudoFiltro) Then
                            ValidaConteudoOcorrencia = -1
                        End If
                    Case "<"
                        If CDbl(PConteudoBaseDados) < CDbl(PConteudoFiltro) Then
                            ValidaConteudoOcorrencia = -1
                        End If
                    Case ">"
                        If CDbl(PConteudoBaseDados) > CDbl(PConteudoFiltro) Then
                            ValidaConteudoOcorrencia = -1
                        End If
                    Case "<>"
                        If CDbl(PConteudoBaseDados) <> CDbl(PConteudoFiltro) Then
                            ValidaConteudoOcorrencia = -1
                        End If
                    Case ">="
                        If CDbl(PConteudoBaseDados) >= CDbl(PConteudoFiltro) Then
                            ValidaConteudoOcorrencia = -1
                        End If
                    Case "<="
                        If CDbl(PConteudoBaseDados) <= CDbl(PConteudoFiltro) Then
                            ValidaConteudoOcorrencia = -1
                        End If

                End Select
            End If
        ElseIf PTipo = "A" Then
            ' Text ignores POperador and uses VB Like on the trimmed values. The filter can
            ' therefore carry *, ? and # patterns.
            If Trim(PConteudoBaseDados) Like Trim(PConteudoFiltro) Then
                ValidaConteudoOcorrencia = -1
            End If
        ElseIf PTipo = "D" Then
            ' Dates are compared as "yyyy/mm/dd" strings, so string order matches date order and
            ' any time part is ignored. For example, 2021/06/07 is less than 2021/12/01.
            Select Case POperador
                Case "="
                    If VB6Methods.Format6(PConteudoBaseDados, "yyyy/mm/dd", 0, 0) = VB6Methods.Format6(PConteudoFiltro, "yyyy/mm/dd", 0, 0) Then
                        ValidaConteudoOcorrencia = -1
                    End If
                Case "<"
                    If VB6Methods.Format6(PConteudoBaseDados, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(PConteudoFiltro, "yyyy/mm/dd", 0, 0) Then
                        ValidaConteudoOcorrencia = -1
                    End If
                Case ">"
                    If VB6Methods.Format6(PConteudoBaseDados, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(PConteudoFiltro, "yyyy/mm/dd", 0, 0) Then
                        ValidaConteudoOcorrencia = -1
                    End If
                Case "<>"
                    If VB6Methods.Format6(PConteudoBaseDados, "yyyy/mm/dd", 0, 0) <> VB6Methods.Format6(PConteudoFiltro, "yyyy/mm/dd", 0, 0) Then
                        ValidaConteudoOcorrencia = -1
                    End If
                Case ">="
                    If VB6Methods.Format6(PConteudoBaseDados, "yyyy/mm/dd", 0, 0) >= VB6Methods.Format6(PConteudoFiltro, "yyyy/mm/dd", 0, 0) Then
                        ValidaConteudoOcorrencia = -1
                    End If
                Case "<="
                    If VB6Methods.Format6(PConteudoBaseDados, "yyyy/mm/dd", 0, 0) <= VB6Methods.Format6(PConteudoFiltro, "yyyy/mm/dd", 0, 0) Then
                        ValidaConteudoOcorrencia = -1
                    End If

            End Select
        End If

    End Function

    ''' <summary>
    ''' Returns the result of AvaliaExpressao for the expression built from every row of
    ''' glbArrayFiltro whose campo1 is not blank.
    ''' </summary>
    Public Function ValidaFiltro(ByVal PCalculo As Short, dadosSelecaoFuncionario As Seleciona) As Short

        Dim intLacoGlbArray As Short
        Dim lcFiltro As String
        Dim lcFiltroValida As String
        Dim lcContEncerrado As String


        lcFiltro = "("
        lcFiltroValida = "("
        lcContEncerrado = ""
        ValidaFiltro = 0

        ' locFiltroSubstitui is module-level and is restarted on every call.
        locFiltroSubstitui = "("

        For intLacoGlbArray = 1 To VB6ArrayMethods.UBound6(glbArrayFiltro, 1)

            ' Rows with a blank campo1 contribute neither a value nor a connector.
            If Trim(glbArrayFiltro(intLacoGlbArray).campo1) <> "" Then

                ' BuscaConteudo receives the row's table, field, operator and value columns
                ' together with PCalculo and the employee selection. Its result is stored back
                ' into campo7.
                glbArrayFiltro(intLacoGlbArray).campo7 = BuscaConteudo(glbArrayFiltro(intLacoGlbArray).campo10, glbArrayFiltro(intLacoGlbArray).campo11, glbArrayFiltro(intLacoGlbArray).campo12, glbArrayFiltro(intLacoGlbArray).campo13, glbArrayFiltro(intLacoGlbArray).campo14, glbArrayFiltro(intLacoGlbArray).campo3, glbArrayFiltro(intLacoGlbArray).campo1, 0, glbArrayFiltro(intLacoGlbArray).campo5, " ", 0, glbArrayFiltro(intLacoGlbArray).campo15, -1, glbArrayFiltro(intLacoGlbArray).campo4, PCalculo, 9, 1, dadosSelecaoFuncionario, lcContEncerrado)

                ' "0" or empty becomes False, and any other result, such as "-1", becomes True.
                If glbArrayFiltro(intLacoGlbArray).campo7 = "0" Or glbArrayFiltro(intLacoGlbArray).campo7 = "" Then
                    glbArrayFiltro(intLacoGlbArray).campo7 = "False"
                Else
                    glbArrayFiltro(intLacoGlbArray).campo7 = "True"
                End If

                ' campo8 follows each term as its connector. Two rows, True with "And" and False
                ' with "", give "(True And False ".
                lcFiltro = lcFiltro & glbArrayFiltro(intLacoGlbArray).campo7 & " " & glbArrayFiltro(intLacoGlbArray).campo8 & " "
                lcFiltroValida = lcFiltroValida & glbArrayFiltro(intLacoGlbArray).campo7 & " " & glbArrayFiltro(intLacoGlbArray).campo8 & " "

                If UCase(glbArrayFiltro(intLacoGlbArray).campo10) = "FICHAFINANCEIRA" Then
                    ' FICHAFINANCEIRA rows write a token instead of True or False. The token is
                    ' "@", then the uppercased campo11, then "$v" campo3, "$o" campo4, "$c"
                    ' campo5, and a closing "%".
                    locFiltroSubstitui = locFiltroSubstitui & "@" & UCase(glbArrayFiltro(intLacoGlbArray).campo11) & "$v" & glbArrayFiltro(intLacoGlbArray).campo3 & "$o" & glbArrayFiltro(intLacoGlbArray).campo4 & "$c" & glbArrayFiltro(intLacoGlbArray).campo5 & "% " & glbArrayFiltro(intLacoGlbArray).campo8 & " "
                Else
                    locFiltroSubstitui = locFiltroSubstitui & glbArrayFiltro(intLacoGlbArray).campo7 & " " & glbArrayFiltro(intLacoGlbArray).campo8 & " "
                End If

            End If

        Next intLacoGlbArray

        ' Trim removes the trailing space left by the last term. The earlier example becomes
        ' "(True And False)".
        lcFiltroValida = Trim(lcFiltroValida) & ")"
        lcFiltro = Trim(lcFiltro) & " )"
        locFiltroSubstitui = Trim(locFiltroSubstitui) & " )"

        Dim analizadorExpressoes = New SULibrary.clsAnalisadorExpressoes   ' Cria uma instancia do Avaliador de Expressões Booleanas
        ' The evaluator's result is returned as the function's Short result.
        ValidaFiltro = analizadorExpressoes.AvaliaExpressao(lcFiltroValida, Nothing, Nothing) 'Chama o método Avalia Expressão para validar filtro

    End Function

    Public Sub HabilitaGeraTabelaIndicadorFuncionalFiltroGerador(ByVal PData As Object, ByVal PcdFormato As Short)
        Dim index As Short
        Dim lcListaIndicador As String = ""
        Dim lcIndicadorTemporario As String = ""
        Dim lcIndicador As String = ""
        Dim rsGrv As DAORecordset = Nothing


        ' A positive format code collects indicator codes from that generator's fields. Otherwise
        ' the codes come from the filter rows.
        If PcdFormato > 0 Then  'HabilitaGeraTabelaIndicadorFuncionalFiltroGerador

            ' On query failure the routine exits before GlbNmTabelaWorkIndicadorFuncional is
            ' assigned.
            If Not supCreateRecordset("Select * from GeradorCampo, CampoBaseDadosGerador" & _
                                  " where cdFormatacao =" & PcdFormato & _
                                  "  and CampoBaseDadosGerador.cdCampo = GeradorCampo.cdCampo" & _
                                  "  and UPPER(nmTabela) = 'INDICADORFUNCIONAL'" & _
                                  "  and vlConteudo > 0", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.mosSomenteLeitura, glbPlataforma, rsGrv) Then
                Exit Sub
            End If

            While Not rsGrv.EOF
                ' Codes are padded to four digits and comma-terminated, so 12 and 7 give
                ' "0012,0007,". The InStr check keeps duplicates out.
                If InStr(lcListaIndicador, VB6Methods.Format6(rsGrv("vlConteudo").Value, "0000", 0, 0)) = 0 Then
                    lcListaIndicador = lcListaIndicador & VB6Methods.Format6(rsGrv("vlConteudo").Value, "0000", 0, 0) & ","
                End If
                rsGrv.MoveNext()
            End While

            rsGrv.Close()

            If lcListaIndicador <> "" Then  'Tem indicador

                ' The shared work table is named with the Timer6 value, zero-padded to six digits.
                GlbNmTabelaWorkIndicadorFuncional = "WorkIndicadorGer" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                ' SELECT INTO with cdMatricula = -1 creates the work table with these five columns
                ' from HistoricoIndicadorFuncional.
                If Not supCreateRecordset("Select Top 1 cdMatricula,sqContrato,CdPessoa,cdIndicador,nrSequencia into " & GlbNmTabelaWorkIndicadorFuncional & " from HistoricoIndicadorFuncional WITH(NOLOCK) where cdMatricula = -1", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.mosAtualizacao, glbPlataforma) Then
                    Exit Sub
                End If

                ' The index result is not checked, so a failure here does not stop the routine.
                supCreateRecordset("Create Index KEY_" & GlbNmTabelaWorkIndicadorFuncional & " on " & GlbNmTabelaWorkIndicadorFuncional & "(cdMatricula,sqContrato,cdPessoa,cdIndicador,nrSequencia)", 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.mosAtualizacao, glbPlataforma)

                While lcListaIndicador <> ""
                    ' Takes the first code from the list and keeps the rest. The trailing comma on
                    ' every code means the comma search always succeeds. "0012,0007," yields
                    ' "0012" and leaves "0007,".
                    lcIndicador = Mid(lcListaIndicador, 1, InStr(lcListaIndicador, ",") - 1)
                    lcListaIndicador = Mid(lcListaIndicador, InStr(lcListaIndicador, ",") + 1, VB6Methods.Len6(lcListaIndicador))

                    lcIndicadorTemporario = "WorkIndicadorY" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

                    ' A month earlier than glbDtRef gets an explicit range from the first to the
                    ' last day of PData's month. PData in March 2021 gives 01/03/2021 to
                    ' 31/03/2021.
                    If VB6Methods.Format6(PData, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                        ' A True result ends the whole routine here. The current-month branch
                        ' below only leaves the loop, and both skip the remaining codes.
                        If GeraMovimentoIndicador("", lcIndicadorTemporario, "Funcionario", lcIndicador, True, "01/" & VB6Methods.Format6(PData, "mm/yyyy", 0, 0), VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(PData, "mm/yyyy", 0, 0)))) Then
                            Exit Sub
                        End If
                    Else
                        If GeraMovimentoIndicador("", lcIndicadorTemporario, "Funcionario", lcIndicador, False, "", "") Then
                            Exit While
                        End If

                    End If

                    ' Copies just this indicator's rows into the shared work table and then drops
                    ' the temporary table. If either step fails, the remaining codes are not
                    ' processed.
                    If Not supCreateRecordset("Insert Into " & GlbNmTabelaWorkIndicadorFuncional & " Select * from " & lcIndicadorTemporario & " where cdIndicador = " & lcIndicador, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.mosAtualizacao, glbPlataforma) Then
                        Exit While
                    End If

                    If Not supCreateRecordset("Drop Table " & lcIndicadorTemporario, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.mosAtualizacao, glbPlataforma) Then
                        Exit While
                    End If

                End While

            End If  'FIM Tem indicador


        Else  'HabilitaGeraTabelaIndicadorFuncionalFiltroGerador



            ' GlbNmTabelaWorkIndicadorFuncional first holds the comma list of codes from
            ' INDICADORFUNCIONAL filter rows. It is then replaced by the name returned from
            ' TabelaWorkIndicadorFuncional, or stays empty when there are no such rows.
            GlbNmTabelaWorkIndicadorFuncional = ""
            For index = 1 To VB6ArrayMethods.UBound6(glbArrayFiltro, 1)
                If UCase(glbArrayFiltro(index).campo10) = "INDICADORFUNCIONAL" Then
                    If InStr(GlbNmTabelaWorkIndicadorFuncional, VB6Methods.Format6(glbArrayFiltro(index).campo3, "0000", 0, 0)) = 0 Then
                        GlbNmTabelaWorkIndicadorFuncional = GlbNmTabelaWorkIndicadorFuncional & VB6Methods.Format6(glbArrayFiltro(index).campo3, "0000", 0, 0) & ","
                    End If
                End If
            Next index

            If GlbNmTabelaWorkIndicadorFuncional <> "" Then
                GlbNmTabelaWorkIndicadorFuncional = TabelaWorkIndicadorFuncional("Funcionario", GlbNmTabelaWorkIndicadorFuncional, PData)
            End If

        End If   'FIM  HabilitaGeraTabelaIndicadorFuncionalFiltroGerador

    End Sub

#Region "Rotinas não usadas"

    Private Sub zzzTipoDeCalculoFiltro(ByVal dadosSelecaoFuncionario As Seleciona)

        ' A calculation type of 0 is set to type 9, sequence 1, without considering corrections.
        If dadosSelecaoFuncionario.tpCalculo = 0 Then
            dadosSelecaoFuncionario.tpCalculo = 9
            dadosSelecaoFuncionario.SqCalculo = 1
            dadosSelecaoFuncionario.inConsideraRetificacao = False
        End If

    End Sub

#End Region

End Module
