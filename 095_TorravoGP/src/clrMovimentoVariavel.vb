' Builds parts of a variable-payroll-movement screen and its printed report, reading records from
' the company database through DAORecordset queries. Two break routines drive the report totals.
' Analisar_Quebra_De_Cargo prints a quantity total when the job code changes.
' Analisar_Quebra_De_Nivel keeps glfTabNiveis and glfArrayValorVerbas in step as the structure
' level rises or falls, rolling each level's sums into its parent before printing it. The
' remaining functions are single-query lookups, each returning 0, False or nothing when the query
' fails or finds no row; they read the screen's cboTpCalculo and mskDataDe and fill rows of
' glfMovimento.
Imports VBLibrary
Imports modFixedString
Imports SUEvents
Imports SUControls
Imports SULibrary
Imports VBLibrary.ModFuncoesGlobais
Imports GARMETIX.GP.Utils

Partial Public Class clrMovimentoVariavel
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Job code of the previous report line, compared by Analisar_Quebra_De_Cargo to detect a job
    ''' break.
    ''' </summary>
    Private glfCdCargoAnterior As Short
    ''' <summary>
    ''' Quantity running total for the current job, printed and reset to 0 at each job break.
    ''' </summary>
    Private glfVlrTotalCargo As Double
    ''' <summary>
    ''' Set to True (stored as -1 in a Short) when a job break must start a new page.
    ''' </summary>
    Private glfSaltarDePagina As Short
    Private glfQuebrouCargo As Short
    ''' <summary>
    ''' Index of the current entry in glfTabNiveis and of the current first-dimension row of
    ''' glfArrayValorVerbas, moved up and down by Analisar_Quebra_De_Nivel.
    ''' </summary>
    Private glfIndNivel As Short
    Private glfImprimeCabecalho As Short
    Private glfTpCalculo As Short
    Private glfTpCalculoImprime As Short
    Private glfPrimeiraVez As Boolean
    Private glfVerbas As Object(,)
    Private glfCdMatricula As Integer
    Private glfRetorno As Short
    Private glfTamanhoMascara As Short
    Private glfNivelCabecalho As Short
    Private glfContador As Short
    Private glfExisteSalario As Short
    Private glfArrayAnterior As Object(,)
    Private glfSQL As String
    Private glfCancelaProcesso As Short
    Private glfInCalculoFechado As Short
    Private glfRejeitarFuncMovFixo As Short
    Private glfPrimeiraGravação As Short
    Private glfMatriculaAnt As Integer
    Private glfFuncDuplicado As Short
    'Declaração de variável para a utilização de Ato Legal.
    Private glfUtilizaAtoLegal As Short

    Private glfMantemFormAberto As Boolean
    ' Variavel incluida para verificar se o mov ja foi lançado na tela de movimento variavel
    ' para nao permitir duplicar.
    Private glfMovimentoDuplicado As Boolean
    Private glfVerObrigacao As Boolean

    'usado na impressão
    Private glfTabNiveis() As GlbTotais
    Private glfArrayDescricaoVerbas() As VB6FixedString_20
    ''' <summary>
    ''' Totals per level (first index) and per column (second index, from 1), with five amounts held
    ''' as text in campo1 to campo5 and summed through CDbl.
    ''' </summary>
    Private glfArrayValorVerbas(,) As typQualquer


    Private snfDataControl As DAORecordset
    Private snfMovimento As DAORecordset
    Private snfVerbaMVFixo As DAORecordset
    Private snfDsVerba As DAORecordset
    Private snfLog As DAORecordset
    Private snfLog2 As DAORecordset
    ''' <summary>
    ''' Break-control record whose nrNivel and cdLotacao fields are read by both break routines, so
    ''' it must be positioned on the current line before they run.
    ''' </summary>
    Private snfControleQuebra As DAORecordset
    Private snfVerificaVerba As DAORecordset

    ''' <summary>
    ''' Calculation type picked on screen; its trimmed, upper-cased text is compared with "FOLHA
    ''' COMPLEMENTAR" in BuscaValorFicha.
    ''' </summary>
    Public WithEvents cboTpCalculo As ISUComboBox
    ''' <summary>
    ''' Reference month typed on screen; "01/" is prefixed to its formatted text so it can be
    ''' formatted as a date for month and year.
    ''' </summary>
    Public WithEvents mskDataDe As ISUMask

    Private Const COL_CDVERBA As Short = 7 ' COM12169
    Const ehCalculoSalarioRetroativo = 1 ' COM12169
    ''' <summary>
    ''' Win32 user32 GetSystemMetrics, returning the system metric selected by nIndex.
    ''' </summary>
    Private Declare Function GetSystemMetrics Lib "user32" (ByVal nIndex As Short) As Short

    ''' <summary>
    ''' Prints the total for the finished job and decides on a page skip. It does nothing while the
    ''' job code repeats, and it prints the total block only when the sum is above zero. Example:
    ''' glfCdCargoAnterior 5, CargoLido 7, glfVlrTotalCargo 12 prints a blank line, the "Total do
    ''' Cargo" heading and the quantity line, then stores 7 and resets the total to 0.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        If glfCdCargoAnterior = CargoLido Then Exit Sub 'nível continua igual
        If glfVlrTotalCargo > 0 Then
            glfQuebrouCargo = -1
            Dim lpBuffer As String = ""
            supImprimeLinha(lpBuffer, "")
            lpBuffer = "                   Total do Cargo "
            supImprimeLinha(lpBuffer, "<CR>")
            ' 61 spaces of indentation, then the total through the "@@@@" placeholder pattern,
            ' which in VB6 Format style pads it to four positions, so 12 is printed as "  12".
            lpBuffer = VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(glfVlrTotalCargo, "@@@@", 0, 0)
            supImprimeLinha(lpBuffer, "")
        End If
        'colocar todas as opções para o não salto de pagina
        If (snfControleQuebra.Fields("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then
            ' The page skip is requested only when the break level is within the configured skip
            ' level, or jobs skip pages, and no skip has happened already.
            glfSaltarDePagina = True
        End If
        ' Recorded even when nothing was printed, so the next call compares against the new job.
        glfCdCargoAnterior = CargoLido
        glfVlrTotalCargo = 0
    End Sub

    ''' <summary>
    ''' Adjusts the level stack to the level of the record being read. A deeper level pushes a
    ''' cleared entry. The same level at another cdLotacao closes the current entry, rolling it into
    ''' its parent, printing it and clearing it. A shallower level closes every entry from
    ''' glfIndNivel down to NivelLido in the same way.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim i As Short
        Dim y As Short

        ' Deeper level: the new entry starts at zero and nothing is printed yet.
        If glfTabNiveis(glfIndNivel).Nivel < NivelLido Then
            glfIndNivel += 1
            Call Inicializar_Array_De_Niveis(glfIndNivel, 0)
        ElseIf glfTabNiveis(glfIndNivel).Nivel = NivelLido Then
            'Se foremiguais a estrutura é a mesma, então some.
            If glfTabNiveis(glfIndNivel).cdLotacao <> snfControleQuebra.Fields("cdLotacao").Value Then

                'O Cargo do funcionário é em outra estrutura,
                'então o novo nível é "filho" dos outros

                For y = 1 To VB6ArrayMethods.UBound6(glfArrayValorVerbas, 2)
                    ' Adds all five amounts of the closing level into the level above it
                    ' (glfIndNivel - 1), column by column, so parent totals include their
                    ' children.
                    glfArrayValorVerbas(glfIndNivel - 1, y).campo1 = CStr(CDbl(glfArrayValorVerbas(glfIndNivel - 1, y).campo1) +
                                                                CDbl(glfArrayValorVerbas(glfIndNivel, y).campo1))
                    glfArrayValorVerbas(glfIndNivel - 1, y).campo2 = CStr(CDbl(glfArrayValorVerbas(glfIndNivel - 1, y).campo2) +
                                                                CDbl(glfArrayValorVerbas(glfIndNivel, y).campo2))
                    glfArrayValorVerbas(glfIndNivel - 1, y).campo3 = CStr(CDbl(glfArrayValorVerbas(glfIndNivel - 1, y).campo3) +
                                                                CDbl(glfArrayValorVerbas(glfIndNivel, y).campo3))
                    glfArrayValorVerbas(glfIndNivel - 1, y).campo4 = CStr(CDbl(glfArrayValorVerbas(glfIndNivel - 1, y).campo4) +
                                                                CDbl(glfArrayValorVerbas(glfIndNivel, y).campo4))
                    glfArrayValorVerbas(glfIndNivel - 1, y).campo5 = CStr(CDbl(glfArrayValorVerbas(glfIndNivel - 1, y).campo5) +
                                                                CDbl(glfArrayValorVerbas(glfIndNivel, y).campo5))
                Next y
                ' Prints the closing level's totals before they are cleared, after they have been
                ' added to the parent.
                Call Imprimir_Totais_Por_Nivel(glfIndNivel)
                Call Inicializar_Array_De_Niveis(glfIndNivel, 0)
            End If
        Else
            ' Walks down from the current index to the level read. Example: glfIndNivel 3 and
            ' NivelLido 1 closes entries 3, 2 and 1, and the loop ends with i = 0.
            For i = glfIndNivel To NivelLido Step -1
                ' Index 0 has no parent, so its totals are printed but not rolled up.
                If i > 0 Then ' COM12169
                    For y = 1 To VB6ArrayMethods.UBound6(glfArrayValorVerbas, 2)
                        glfArrayValorVerbas(i - 1, y).campo1 = CStr(CDbl(glfArrayValorVerbas(i - 1, y).campo1) +
                                                                    CDbl(glfArrayValorVerbas(i, y).campo1))
                        glfArrayValorVerbas(i - 1, y).campo2 = CStr(CDbl(glfArrayValorVerbas(i - 1, y).campo2) +
                                                                    CDbl(glfArrayValorVerbas(i, y).campo2))
                        glfArrayValorVerbas(i - 1, y).campo3 = CStr(CDbl(glfArrayValorVerbas(i - 1, y).campo3) +
                                                                    CDbl(glfArrayValorVerbas(i, y).campo3))
                        glfArrayValorVerbas(i - 1, y).campo4 = CStr(CDbl(glfArrayValorVerbas(i - 1, y).campo4) +
                                                                    CDbl(glfArrayValorVerbas(i, y).campo4))
                        glfArrayValorVerbas(i - 1, y).campo5 = CStr(CDbl(glfArrayValorVerbas(i - 1, y).campo5) +
                                                                    CDbl(glfArrayValorVerbas(i, y).campo5))
                    Next y
                End If

                ' Printed after the roll-up, so each printed total already holds the sums of the
                ' deeper entries closed before it in this loop.
                Call Imprimir_Totais_Por_Nivel(i)

                ' Entries above the level read are cleared with -1; the entry at the level read is
                ' cleared with 0 and stays in use.
                If i > NivelLido Then
                    Call Inicializar_Array_De_Niveis(i, -1)
                Else
                    Call Inicializar_Array_De_Niveis(i, 0)
                End If

            Next i

            ' After the loop i is NivelLido - 1, so the index becomes NivelLido; with the example
            ' above i = 0 and glfIndNivel returns to 1, and a negative i leaves it at 0.
            glfIndNivel = If(i >= 0, i + 1, 0)
        End If

    End Sub

    ''' <summary>
    ''' Fills grid row pLinha from the first MovimentoVariavel row of the employee, contract and pay
    ''' item. Val turns non-numeric text into 0. Nothing changes when the query fails or finds no
    ''' row.
    ''' </summary>
    Private Sub BuscaMovimento(ByVal PMatricula As String,
                               ByVal PSequencia As String,
                               ByVal PVerba As String,
                               ByVal pLinha As Integer
                               )
        Dim snfDAOint As DAORecordset
        If (Not supCreateRecordset("Select * from MovimentoVariavel where cdMatricula = " & Val(PMatricula) & " and sqContrato = " & Val(PSequencia) & " and cdVerba = " & Val(PVerba), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQL_OPEN_FORWARD, glbPlataforma, snfDAOint)) = 0 Then
            If Not snfDAOint.EOF Then
                ' Column 5 receives sqIntegracao, column 9 the rectification flag, column 11 the
                ' amount and column 15 the text "Falta".
                glfMovimento(5, pLinha) = snfDAOint.Fields("sqIntegracao").Value

                ' The flag "B" is shown as a blank; any other value is copied as it is.
                If snfDAOint.Fields("inRetificacao").Value = "B" Then
                    glfMovimento(9, pLinha) = " "
                Else
                    glfMovimento(9, pLinha) = snfDAOint.Fields("inRetificacao").Value
                End If

                glfMovimento(11, pLinha) = snfDAOint.Fields("vlMovimento").Value
                glfMovimento(15, pLinha) = "Falta"
            End If
            snfDAOint.Close()
        End If
    End Sub
    ''' <summary>
    ''' Returns the cdFuncao of a MovimentoFuncao row for the employee and contract starting on or
    ''' after PDataInicio, or 0 when no row matches or the query fails. With no ORDER BY, it takes
    ''' whichever matching row the recordset yields first.
    ''' </summary>
    Private Function BuscaMovtoFuncao(ByVal PMatricula As String,
                                              ByVal PContrato As String,
                                              ByVal PDataInicio As String) As Short
        Dim snfDAOint1 As DAORecordset
        Dim SQLExecuta As String
        Dim SQLExecutaODBC As String

        BuscaMovtoFuncao = 0
        SQLExecuta = "Select * from MovimentoFuncao"
        SQLExecuta = SQLExecuta & " where cdMatricula =" & Val(PMatricula)
        SQLExecuta = SQLExecuta & " and sqContrato =" & Val(PContrato)
        ' The date is written as mm/dd/yyyy between # signs, the Jet/Access date literal form.
        SQLExecuta = SQLExecuta & " and DtInicio >=#" & VB6Methods.Format6(PDataInicio, "mm/dd/yyyy", 0, 0) & "#"

        SQLExecutaODBC = SQLExecuta

        If SQLCreateRecordset(SQLExecuta, SQL_USARONLYFORWARD, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQL_OPEN_FORWARD, SQLPlataforma, snfDAOint1) = 0 Then
            If Not snfDAOint1.EOF Then
                BuscaMovtoFuncao = snfDAOint1.Fields("cdFuncao").Value
            End If
            snfDAOint1.Close()
        End If
    End Function
    ''' <summary>
    ''' Returns 1 when the employee's dismissal date is before glbDtRef and the chosen calculation
    ''' type is not "FOLHA COMPLEMENTAR"; otherwise 0.
    ''' </summary>
    Private Function BuscaValorFicha(ByVal PMatricula As String,
                                          ByVal PContrato As String,
                                          ByVal PData As String) As Short
        Dim snfDAOint1 As DAORecordset
        Dim SQLExecuta As String
        Dim SQLExecutaODBC As String

        BuscaValorFicha = 0

        SQLExecuta = "Select * from Funcionario"
        SQLExecuta = SQLExecuta & " where cdMatricula =" & Val(PMatricula)
        SQLExecuta = SQLExecuta & " and sqContrato =" & Val(PContrato)

        SQLExecutaODBC = SQLExecuta

        If SQLCreateRecordset(SQLExecuta, SQL_USARONLYFORWARD, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQL_OPEN_FORWARD, SQLPlataforma, snfDAOint1) = 0 Then
            If Not snfDAOint1.EOF Then
                ' Both dates are formatted as yyyy/mm/dd, so comparing the strings orders them
                ' like dates.
                If (Not IsNull(snfDAOint1.Fields("dtRescisao").Value)) And (VB6Methods.Format6(snfDAOint1.Fields("dtRescisao").Value, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm/dd", 0, 0)) And (UCase(Trim(cboTpCalculo.Text)) <> "FOLHA COMPLEMENTAR") Then
                    BuscaValorFicha = 1
                End If
            End If
            snfDAOint1.Close()
        End If
    End Function
    ''' <summary>
    ''' Returns the amount of the latest MovimentoVariavel row for the employee, contract and pay
    ''' item with TpCalculo 9, or 0 when none exists.
    ''' </summary>
    Private Function BuscaVlAntMovtoVariavel(ByVal PMatricula As String,
                                                            ByVal PContrato As String,
                                                            ByVal PData As String,
                                                            ByVal PVerba As String) As Double
        Dim snfDAOint1 As DAORecordset
        Dim SQLExecuta As String
        Dim SQLExecutaODBC As String

        BuscaVlAntMovtoVariavel = 0


        SQLExecuta = "Select top 1 * from MovimentoVariavel "
        SQLExecuta = SQLExecuta & " where CdMatricula = " & Val(PMatricula)
        SQLExecuta = SQLExecuta & " And SqContrato = " & Val(PContrato)
        SQLExecuta = SQLExecuta & " And CdVerba = " & Val(PVerba)
        SQLExecuta = SQLExecuta & " AND TpCalculo = 9"
        ' Sorting by DtInicioValidade descending with TOP 1 picks the row with the most recent
        ' validity start.
        SQLExecuta = SQLExecuta & " order by DtInicioValidade Desc"

        SQLExecutaODBC = SQLExecuta

        If SQLCreateRecordset(SQLExecuta, SQL_USARONLYFORWARD, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQL_OPEN_FORWARD, SQLPlataforma, snfDAOint1) = 0 Then
            If Not snfDAOint1.EOF Then
                BuscaVlAntMovtoVariavel = snfDAOint1.Fields("vlMovimento").Value
            End If
            snfDAOint1.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns the highest sqMovimento already used in MovimentoVariavel for the employee and
    ''' contract, passed through TrataNulo, or 0 when the recordset is at EOF.
    ''' </summary>
    Public Function funUltimaSeqMov(parMatricula As Integer,
                                      parSqContrato As Short) _
                               As Double


        Dim snfDAOint1 As DAORecordset

        Dim SQLExecuta As String
        Dim SQLExecutaODBC As String

        Dim RetornoSql As Short

        ' MAX over no matching rows still yields one row whose value is null, so that case reaches
        ' TrataNulo rather than the EOF branch.
        SQLExecuta = "Select Max(sqMovimento) As sqUltimaMovimento from MovimentoVariavel "
        SQLExecuta = SQLExecuta & " where CdMatricula = " & parMatricula
        SQLExecuta = SQLExecuta & " And SqContrato = " & parSqContrato

        SQLExecutaODBC = SQLExecuta

        RetornoSql = SQLCreateRecordset(SQLExecuta,
                                         SQL_USARONLYFORWARD,
                                         glbDataBaseEmpresa,
                                         glbDatabaseEmpresaODBC,
                                         SQL_OPEN_FORWARD,
                                         SQLPlataforma,
                                         snfDAOint1)


        If Not snfDAOint1.EOF Then
            funUltimaSeqMov = TrataNulo(snfDAOint1.Fields("sqUltimaMovimento").Value, "V")
        Else
            funUltimaSeqMov = 0
        End If

        snfDAOint1.Close()


    End Function

    ''' <summary>
    ''' Same lookup as funUltimaSeqMov, run against the table named by parTabela, which must have
    ''' sqMovimento, CdMatricula and SqContrato columns.
    ''' </summary>
    Public Function funUltimaSeqMovTemp(parTabela As String,
                                         parMatricula As Integer,
                                         parSqContrato As Short) _
                                  As Double


        Dim snfDAOint1 As DAORecordset

        Dim SQLExecuta As String
        Dim SQLExecutaODBC As String

        Dim RetornoSql As Short

        SQLExecuta = "Select Max(sqMovimento) As sqUltimaMovimento "
        ' The table name is joined into the SQL text as it is given.
        SQLExecuta = SQLExecuta & " From " & parTabela
        SQLExecuta = SQLExecuta & " where CdMatricula = " & parMatricula
        SQLExecuta = SQLExecuta & " And SqContrato = " & parSqContrato

        SQLExecutaODBC = SQLExecuta

        RetornoSql = SQLCreateRecordset(SQLExecuta,
                                         SQL_USARONLYFORWARD,
                                         glbDataBaseEmpresa,
                                         glbDatabaseEmpresaODBC,
                                         SQL_OPEN_FORWARD,
                                         SQLPlataforma,
                                         snfDAOint1)


        If Not snfDAOint1.EOF Then
            funUltimaSeqMovTemp = TrataNulo(snfDAOint1.Fields("sqUltimaMovimento").Value, "V")
        Else
            funUltimaSeqMovTemp = 0
        End If

        snfDAOint1.Close()


    End Function

    ''' <summary>
    ''' Returns True when the same person, across all their contracts, has more than one
    ''' leave-concession period starting in the month and year typed in mskDataDe. It returns False
    ''' when the query fails or finds at most one such period.
    ''' </summary>
    Private Function funVerificaDoisPeriodos(ByVal parCdMatricula As String,
                                    ByVal parSqContrato As Short) As Boolean

        Dim snfDAOint As DAORecordset
        Dim SQLExecuta As String
        Dim SQLExecutaODBC As String

        ' The person code links this contract to the person's other contracts through the
        ' Funcionario join.
        Dim parCdPessoa As Long = BuscaInformacaoFuncionario(parCdMatricula, parSqContrato, "cdPessoa")

        SQLExecuta = " SELECT * FROM PeriodoConcessao PERIODO , Funcionario                                          "
        SQLExecuta = SQLExecuta & " WHERE PERIODO.cdMatricula =Funcionario.cdMatricula"
        SQLExecuta = SQLExecuta & " AND PERIODO.sqContrato = Funcionario.sqContrato"
        SQLExecuta = SQLExecuta & " AND Funcionario.cdPessoa = " & parCdPessoa
        ' The month and year come from "01/" plus the screen text formatted as a date, so a typed
        ' 03/2024 gives 03 and 2024.
        SQLExecuta = SQLExecuta & " AND MONTH(DtInicioConcessao) = #" & VB6Methods.Format6("01/" & Me.mskDataDe.FormattedText, "mm", 0, 0) & "#"
        SQLExecuta = SQLExecuta & " AND YEAR(DtInicioConcessao) = #" & VB6Methods.Format6("01/" & Me.mskDataDe.FormattedText, "yyyy", 0, 0) & "#"

        SQLExecutaODBC = SQLExecuta

        If SQLCreateRecordset(SQLExecuta, SQL_USARONLYFORWARD, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQL_OPEN_FORWARD, SQLPlataforma, snfDAOint) <> 0 Then
            snfDAOint.Close()
            Exit Function
        End If

        ' More than one matching period means two periods begin in the month.
        If snfDAOint.RecordCount > 1 Then
            funVerificaDoisPeriodos = True
        End If

        snfDAOint.Close()

    End Function

    ''' <summary>
    ''' Returns True as soon as a concession period of this employee and contract starting in the
    ''' screen's month and year has InTemDoisPeriodos set; otherwise False.
    ''' </summary>
    Private Function funDoisPeriodosVerbas(ByVal parCdMatricula As String,
                                    ByVal parSqContrato As Short) As Boolean

        Dim snfDAOint1 As DAORecordset
        Dim SQLExecuta As String
        Dim SQLExecutaODBC As String

        funDoisPeriodosVerbas = False

        SQLExecuta = "SELECT * FROM PERIODOCONCESSAO"
        SQLExecuta = SQLExecuta & " WHERE cdMatricula = " & Val(parCdMatricula)
        SQLExecuta = SQLExecuta & " AND SqContrato = " & parSqContrato
        SQLExecuta = SQLExecuta & " AND MONTH(DtInicioConcessao) = #" & VB6Methods.Format6("01/" & Me.mskDataDe.FormattedText, "mm", 0, 0) & "#"
        SQLExecuta = SQLExecuta & " AND YEAR(DtInicioConcessao) = #" & VB6Methods.Format6("01/" & Me.mskDataDe.FormattedText, "yyyy", 0, 0) & "#"

        SQLExecutaODBC = SQLExecuta

        If SQLCreateRecordset(SQLExecuta, SQL_USARONLYFORWARD, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SQL_OPEN_FORWARD, SQLPlataforma, snfDAOint1) = 0 Then

            While Not snfDAOint1.EOF

                ' Stops at the first flagged period and closes the recordset before leaving, so
                ' the remaining rows are not read.
                If snfDAOint1.Fields("InTemDoisPeriodos").Value Then
                    funDoisPeriodosVerbas = True

                    snfDAOint1.Close()

                    Exit Function

                End If

                snfDAOint1.MoveNext()
            End While

            snfDAOint1.Close()

        End If

    End Function


End Class
