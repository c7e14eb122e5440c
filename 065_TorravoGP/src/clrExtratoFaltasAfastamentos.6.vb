' Queries absence and leave records for one employee contract from the company database, and feeds
' a print header and two period grids on an extract form. Lookup functions build Jet-style SQL
' with #mm/dd/yyyy# date literals, open read-only recordsets through supCreateRecordset, and
' return a flag, a description or a count. The three Verificase checks for absences leave their
' rows in the shared SnpAfastFaltas recordset, so whichever check ran last decides what it holds.
' RetornaInformacoesAFaltasFerias fills class-level per-month day totals and first and last dates
' for one reason code. Grid events read and write the LocMovimentoDecimo and LocMovimentoFerias
' arrays by row, while the form events create the employee selector on load, clear the form on
' first paint and release the selector on unload.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrExtratoFaltasAfastamentos
    Inherits SUControlador

    'Controle de Mudança de Form

    '*************************************************************************************
    '  Nome: RetornaInformacoesAfaltasFerias
    '  Data: 02/12/2003
    '*************************************************************************************
    Private Function RetornaInformacoesAFaltasFerias(PcdMatricula,
                                                         PsqContrato,
                                                         Pano,
                                                         PCdMotivo) As Boolean

        ' Loads the acquisition-period absence rows for one contract, period start date and reason
        ' code, skipping rows whose DsSituacao is "A". It fills the class-level day totals, month
        ' slots and first and last dates, and returns True only when the query returned at least
        ' one row.
        Dim LocQtRegistro As Short
        Dim lcOcorrencia As Short
        Dim LocMes As Short

        Dim locDsSituacao As String

        locDsSituacao = "A"

        ' The day and hour totals and the month slots are reset first, so a call that fails or
        ' finds nothing leaves zeros instead of figures from the previous call.
        LocNrDias = 0
        LocNrHoras = 0
        LocDiasJan = 0
        LocDiasFev = 0
        LocDiasMar = 0
        LocDiasAbr = 0
        LocDiasMai = 0
        LocDiasJun = 0
        LocDiasJul = 0
        LocDiasAgo = 0
        LocDiasSet = 0
        LocDiasOut = 0
        LocDiasNov = 0
        LocDiasDez = 0

        glbSQL = "SELECT * FROM PeriodoAquisicaoFaltaAfast "
        glbSQL = glbSQL & " WHERE CdMatricula = " & PcdMatricula
        glbSQL = glbSQL & " AND SqContrato =  " & PsqContrato
        ' Pano is treated as the period start date and written as a #mm/dd/yyyy# Jet date literal,
        ' so a start of 1 March 2003 becomes #03/01/2003#.
        glbSQL = glbSQL & " AND DtInicioPeriodo = #" & VB6Methods.Format6(Pano, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND CdMotivo = " & PCdMotivo
        ' Rows whose DsSituacao equals "A" are excluded; Chr(34) wraps the value in double quotes.
        glbSQL = glbSQL & " AND DsSituacao <> " & Chr(34) & supDuplicaAspas(locDsSituacao) & Chr(34)
        ' Ordering by dtInicio makes the first row the earliest start and the last row the latest,
        ' which the date capture inside the loop relies on.
        glbSQL = glbSQL & " ORDER BY dtInicio      "

        If Not supCreateRecordset(glbSQL, SelecionarStatement, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SomenteLeitura, glbPlataforma, snpFaltas) Then

            ' Finaliza a procedure.
            Return False

        End If

        ' RecordCount is read before the loop and later compared with the running counter to
        ' recognise the last row.
        LocQtRegistro = snpFaltas.RecordCount
        lcOcorrencia = 0

        While Not snpFaltas.EOF

            ' Characters 4 to 5 of dtInicio, read as text, are the month when the date renders as
            ' dd/mm/yyyy. For example, "15/03/2003" gives "03", LocMes becomes 3, and Case "03"
            ' stores that row's days in LocDiasMar.
            LocMes = Mid(snpFaltas("dtInicio").Value, 4, 2)

            ' Each month slot takes the NrDias of the last row starting in that month, replacing
            ' rather than adding, while LocNrDias sums every row.
            Select Case LocMes

                Case "01"
                    LocDiasJan = snpFaltas("NrDias").Value
                Case "02"
                    LocDiasFev = snpFaltas("NrDias").Value
                Case "03"
                    LocDiasMar = snpFaltas("NrDias").Value
                Case "04"
                    LocDiasAbr = snpFaltas("NrDias").Value
                Case "05"
                    LocDiasMai = snpFaltas("NrDias").Value
                Case "06"
                    LocDiasJun = snpFaltas("NrDias").Value
                Case "07"
                    LocDiasJul = snpFaltas("NrDias").Value
                Case "08"
                    LocDiasAgo = snpFaltas("NrDias").Value
                Case "09"
                    LocDiasSet = snpFaltas("NrDias").Value
                Case "10"
                    LocDiasOut = snpFaltas("NrDias").Value
                Case "11"
                    LocDiasNov = snpFaltas("NrDias").Value
                Case "12"
                    LocDiasDez = snpFaltas("NrDias").Value

            End Select

            ' Day and hour totals accumulate across all rows regardless of month.
            LocNrDias += snpFaltas("NrDias").Value
            LocNrHoras += snpFaltas("nrHoras").Value
            lcOcorrencia = lcOcorrencia + 1

            ' The start date comes from the first row, and the end date from the row whose counter
            ' equals RecordCount.
            If lcOcorrencia = 1 Then
                LocDtInicialAfasFal = snpFaltas("dtInicio").Value
            End If

            If LocQtRegistro = lcOcorrencia Then
                LocDtFinalAfastFal = snpFaltas("dtFim").Value
            End If

            snpFaltas.MoveNext()

        End While

        ' An empty result returns False even though the query itself succeeded.
        If LocQtRegistro > 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Builds "masked code - description" for the lotação of a local, restricted to the main
    ''' organogram in glbcdOrganogramaPrincipal. Only the first matching row is used, and an empty
    ''' string comes back when none match. A failed query exits with the function's default of
    ''' Nothing.
    ''' </summary>
    Private Function RetornaDescriçãoLotacao(PcdLocal) As String

        glbSQL = "SELECT CdLotacao, DsLotacao, dsMascara FROM Lotacao"
        glbSQL = glbSQL & " INNER JOIN ORGANOGRAMA ON (Organograma.cdOrganograma = LOTACAO.cdOrganograma AND ORGANOGRAMA.cdOrganograma = " & glbcdOrganogramaPrincipal & ")"
        glbSQL = glbSQL & " WHERE cdlocal = " & PcdLocal

        'abrir cursor de pesquisa
        Dim snpLotacao As DAORecordset
        If Not supCreateRecordset(glbSQL, SelecionarStatement, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SomenteLeitura, glbPlataforma, snpLotacao) Then
            ' Finaliza a procedure.
            Exit Function
        Else

            If Not snpLotacao.EOF Then
                ' supEditaMascara formats cdLotacao using the row's own dsMascara before the
                ' description is appended.
                RetornaDescriçãoLotacao = supEditaMascara(snpLotacao("cdLotacao").Value, snpLotacao("dsMascara").Value) & " - " & snpLotacao("DsLotacao").Value
            Else
                RetornaDescriçãoLotacao = ""
            End If

            'Fecha o cursor da tabela Lotacao.
            snpLotacao.Close()

        End If

    End Function

    ''' <summary>
    ''' Reports whether any absence or leave rows exist for the contract and period start date that
    ''' also have a matching PeriodoAquisicao row. The recordset stays open in SnpAfastFaltas,
    ''' ordered by DsSituacao descending, for the caller to read.
    ''' </summary>
    Private Function VerificasePossuiFaltasAfastFerias(PcdMatricula,
                                                         PsqContrato,
                                                         PAnoPeriodo) As Boolean

        glbSQL = "SELECT * FROM PeriodoAquisicaoFaltaAfast F "
        glbSQL = glbSQL & " INNER JOIN PeriodoAquisicao P on (F.cdMatricula = P.CdMatricula AND F.sqContrato = P.SqContrato AND F.DtInicioPeriodo = P.DtInicioPeriodo)"
        glbSQL = glbSQL & " WHERE f.CdMatricula = " & PcdMatricula
        glbSQL = glbSQL & " AND f.SqContrato = " & PsqContrato
        glbSQL = glbSQL & " AND f.DtInicioPeriodo = #" & VB6Methods.Format6(PAnoPeriodo, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " ORDER BY DsSituacao desc"

        If Not supCreateRecordset(glbSQL,
                              SelecionarStatement,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              SomenteLeitura,
                              glbPlataforma,
                              SnpAfastFaltas) Then

            ' Finaliza a procedure.
            Return False

        End If

        If Not SnpAfastFaltas.EOF Then
            'Finaliza a procedure.
            Return True

        Else
            'Finaliza a procedure
            Return False

        End If

    End Function

    ''' <summary>
    ''' Returns dsFaixa of the first FaixaTempo row with this code, an empty string when there is
    ''' none, or Nothing when the query fails.
    ''' </summary>
    Private Function FunRetornaDescricaoFaixa(PcdFaixa) As String

        glbSQL = "SELECT * FROM FaixaTempo h "
        glbSQL = glbSQL & " Where cdFaixa = " & PcdFaixa

        Dim snpFaixaTempo As DAORecordset
        If Not supCreateRecordset(glbSQL,
                                  SelecionarStatement,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  SomenteLeitura,
                                  glbPlataforma,
                                  snpFaixaTempo) Then

            ' Finaliza a procedure.
            Exit Function
        Else

            If Not snpFaixaTempo.EOF Then
                Return snpFaixaTempo("dsFaixa").Value
            Else
                Return ""
            End If

        End If

    End Function

    ''' <summary>
    ''' Reports whether time-band absence history exists for the period start and band. The joins to
    ''' HistoricoFaixaTempo and FaixaTempo mean a row counts only when it has a match in both. Rows
    ''' are left in SnpAfastFaltas, ordered by dsSituacao then CdMotivo.
    ''' </summary>
    Private Function VerificasePossuiFaltasAfastTempoServico(PcdMatricula,
                                                         PsqContrato,
                                                         PAnoPeriodo,
                                                         PcdFaixa) As Boolean

        glbSQL = "SELECT * FROM HistoricoFaixaTempoFaltaAfast h "
        glbSQL = glbSQL & " INNER JOIN HistoricoFaixaTempo T on (H.cdMatricula = T.CdMatricula AND H.sqContrato = T.SqContrato AND H.DtInicioPeriodo = T.DtInicioPeriodo AND H.cdFaixa = T.cdFaixa)"
        glbSQL = glbSQL & " INNER JOIN FaixaTempo f on (H.CdFaixa = F.CdFaixa)"
        ' Matricula and contract are read from the selector and the contract field, with Val
        ' turning non-numeric text into 0.
        glbSQL = glbSQL & " WHERE H.CdMatricula = " & Val(SelecaoFuncionario.Matricula)
        glbSQL = glbSQL & " AND H.SqContrato = " & Val(mskSqContrato.Text)
        glbSQL = glbSQL & " AND H.DtInicioPeriodo = #" & VB6Methods.Format6(PAnoPeriodo, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND H.CdFaixa = " & PcdFaixa
        glbSQL = glbSQL & " ORDER BY dsSituacao , CdMotivo "

        If Not supCreateRecordset(glbSQL,
                              SelecionarStatement,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              SomenteLeitura,
                              glbPlataforma,
                              SnpAfastFaltas) Then

            ' Finaliza a procedure.
            Return False

        End If

        If Not SnpAfastFaltas.EOF Then
            'Finaliza a procedure.
            Return True

        Else
            'Finaliza a procedure
            Return False

        End If

    End Function

    ''' <summary>
    ''' Performs the same check for 13th-salary periods, keyed by a numeric NrAnoPeriodo instead of
    ''' a date literal. Rows are left in SnpAfastFaltas, ordered by DsSituacao.
    ''' </summary>
    Private Function VerificasePossuiFaltasAfast13(PcdMatricula,
                                                       PsqContrato,
                                                       PAnoPeriodo) As Boolean

        glbSQL = "SELECT * FROM Periodo13SAquisicaoFaltaAfast F "
        glbSQL = glbSQL & " INNER JOIN Periodo13sAquisicao P on (F.cdMatricula = P.CdMatricula AND F.sqContrato = P.SqContrato AND F.nrAnoPeriodo = P.NrAnoPeriodo)"
        glbSQL = glbSQL & " WHERE f.CdMatricula = " & PcdMatricula
        glbSQL = glbSQL & " AND f.SqContrato = " & PsqContrato
        glbSQL = glbSQL & " AND f.NrAnoPeriodo = " & PAnoPeriodo
        glbSQL = glbSQL & " ORDER BY DsSituacao "

        If Not supCreateRecordset(glbSQL, SelecionarStatement, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SomenteLeitura, glbPlataforma, SnpAfastFaltas) Then

            ' Finaliza a procedure.
            Return False

        End If

        If Not SnpAfastFaltas.EOF Then
            'Finaliza a Function
            Return True

        Else
            'Finaliza a procedure
            Return False

        End If

    End Function

    ''' <summary>
    ''' Returns nrAvosParcela from the first Periodo13SPArcelas row for the contract and year. It
    ''' returns 0 both when the query fails and when no row exists, so callers cannot tell the two
    ''' cases apart.
    ''' </summary>
    Private Function VerificasePossuiPeriodo13SPArcelas(PcdMatricula,
                                                        PsqContrato,
                                                        PAnoPeriodo) As Short

        glbSQL = "SELECT * FROM Periodo13SPArcelas F "
        glbSQL = glbSQL & " WHERE f.CdMatricula = " & PcdMatricula
        glbSQL = glbSQL & " AND f.SqContrato = " & PsqContrato
        glbSQL = glbSQL & " AND f.NrAnoPeriodo = " & PAnoPeriodo

        If Not supCreateRecordset(glbSQL, SelecionarStatement, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SomenteLeitura, glbPlataforma, snpPeriodo13SParcelas) Then

            ' Finaliza a procedure.
            Return 0

        End If

        If Not snpPeriodo13SParcelas.EOF Then
            'Finaliza a Function
            Return snpPeriodo13SParcelas("nrAvosParcela").Value

        Else
            'Finaliza a procedure
            Return 0

        End If

    End Function

    '******************************************************************************
    '  Nome: Private Sub ImprimeCabecalhoPessoa
    '  Objetivo: Imprime o cabeçalho referente a pessoa
    '  Data: 30/07/1999
    '******************************************************************************
    Private Sub ImprimeCabecalhoPessoa()

        ' Prints the employee header: a column-title line, one data line laid out on a
        ' 132-character line, and a dashed separator. Nothing after the titles is printed if the
        ' query fails or finds no employee.
        Dim snpNmCargo As DAORecordset
        Dim SnpPessoa As DAORecordset

        Dim locDsCargo As String
        Dim locDsLotacao As String
        Dim locNmFuncionario As String
        Dim locDsCargoCSE As String
        locDsCargo = ""
        locDsLotacao = ""
        locNmFuncionario = ""
        locDsCargoCSE = ""

        ' The titles are spaced by hand to sit over the data columns placed further down at
        ' positions 1, 36, 54, 67 and 102.
        supMontaLinha(locLinha, "Nome                             Matrícula/Contrato" & Space(1) & " Admissão     Cargo                              Lotação", 132, "E", 1)
        supImprimeLinha(locLinha, "")

        glbSQL = "SELECT * FROM pessoa p "
        glbSQL = glbSQL & " INNER JOIN funcionario f ON (p.CdPessoa = F.CdPessoa)"
        glbSQL = glbSQL & " WHERE f.CdMatricula = " & Val(SelecaoFuncionario.Matricula)

        glbSQL = glbSQL & " AND f.SqContrato = " & Val(mskSqContrato.Text)

        If Not supCreateRecordset(glbSQL,
                              SelecionarStatement,
                              glbDataBaseEmpresa,
                              glbDatabaseEmpresaODBC,
                              SomenteLeitura,
                              glbPlataforma,
                              snpNmCargo) Then

            'Sai do programa.
            Exit Sub

        Else
            If Not snpNmCargo.EOF Then
                ' The cargo and lotação descriptions come from helper lookups keyed by fields of
                ' the employee row.
                locDsCargo = RetornaDescriçãoCargo(snpNmCargo("cdCargo").Value)
                locDsLotacao = RetornaDescriçãoLotacao(snpNmCargo("cdlocal").Value)

                ' Names longer than 30 characters after trimming are re-read from Pessoa using the
                ' selector's Codigo. Shorter names are padded to 33 characters from their
                ' untrimmed length, so "ANA" gets 30 trailing spaces.
                If VB6Methods.Len6(Trim(txtNmFuncionario.Text)) > 30 Then
                    glbSQL = "SELECT NmFuncionario FROM Pessoa"
                    glbSQL = glbSQL & " WHERE cdPessoa = " & SelecaoFuncionario.Codigo
                    If Not supCreateRecordset(glbSQL,
                                            SelecionarStatement,
                                            glbDataBaseEmpresa,
                                            glbDatabaseEmpresaODBC,
                                            SomenteLeitura,
                                            glbPlataforma,
                                            SnpPessoa) Then

                        'Sai do programa.
                        Exit Sub

                    End If
                    locNmFuncionario = SnpPessoa("nmFuncionario").Value

                    SnpPessoa.Close()
                Else
                    locNmFuncionario = txtNmFuncionario.Text & Space(33 - VB6Methods.Len6(txtNmFuncionario.Text))
                End If

                ' The cargo is cut to 32 characters so it fits its 35-wide column with a gap
                ' before the lotação.
                locDsCargoCSE = Mid(locDsCargo, 1, 32)

                ' The five fields go to columns 1, 36, 54, 67 and 102 with widths 33, 16, 10, 35
                ' and 31; the last one ends exactly at column 132.
                supMontaLinha(locLinha, locNmFuncionario, 33, "E", 1)
                supMontaLinha(locLinha, Me.txtCdMatricula.Text & "/" & mskSqContrato.Text, 16, "D", 36)
                supMontaLinha(locLinha, snpNmCargo("dtAdmissao").Value, 10, "E", 54)
                supMontaLinha(locLinha, locDsCargoCSE, 35, "E", 67)
                supMontaLinha(locLinha, locDsLotacao, 31, "E", 102)

                supImprimeLinha(locLinha, "")
                supMontaLinha(locLinha, "------------------------------------------------------------------------------------------------------------------------------------", 132, "E", 1)
                supImprimeLinha(locLinha, "")

            End If

        End If

    End Sub

    ''' <summary>
    ''' Supplies cell text to the grid from LocMovimentoDecimo by row, mapping columns 1 to 5 onto
    ''' campo1 to campo5. Any other column leaves Value as the grid passed it.
    ''' </summary>
    Public Sub trgPeriodosDecimo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgPeriodosDecimo.Fetch

        Try
            Select Case col

                Case 1
                    Value = LocMovimentoDecimo(Row).campo1
                Case 2
                    Value = LocMovimentoDecimo(Row).campo2
                Case 3
                    Value = LocMovimentoDecimo(Row).campo3
                Case 4
                    Value = LocMovimentoDecimo(Row).campo4
                Case 5
                    Value = LocMovimentoDecimo(Row).campo5

            End Select
        Catch e As Exception
            ' Errors are handed to supTrataErro with the current Err object rather than the caught
            ' exception.
            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    'Método que manipula quando o objeto Grid recebe o foco.
    Public Sub trgPeriodosDecimo_Enter()

        Try
            'Com o método abaixo, ao receber o foco, o grid seleciona todo o seu conteúdo,
            'facilitando uma eventual alteração, e indica qual foi a última coluna que o
            'col foi acessado pelo usuário. É importante para descobrir qual é a coluna
            'que o usuário deseja manipular.
            supTGGotFocus(trgPeriodosDecimo)

        Catch eEnter As Exception

            supTrataErro(Err(), Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Only edits in column 1 are kept: campo1 ends up holding the edited Value, and Refresh(0)
    ''' redraws the grid so the change shows.
    ''' </summary>
    Public Sub trgPeriodosDecimo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgPeriodosDecimo.CellValidate

        Try

            Select Case col

                Case 1
                    If LocMovimentoDecimo(Row).campo1 = "0" Then
                        LocMovimentoDecimo(Row).campo1 = "1"
                    Else
                        LocMovimentoDecimo(Row).campo1 = "0"
                    End If

                    LocMovimentoDecimo(Row).campo1 = Value

                    trgPeriodosDecimo.Refresh(0)

            End Select

        Catch e As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Reads the ferias grid cells from LocMovimentoFerias by row, with the same column-to-field
    ''' mapping as the decimo grid.
    ''' </summary>
    Public Sub trgPeriodosFerias_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgPeriodosFerias.Fetch

        Try
            Select Case col

                Case 1
                    Value = LocMovimentoFerias(Row).campo1
                Case 2
                    Value = LocMovimentoFerias(Row).campo2
                Case 3
                    Value = LocMovimentoFerias(Row).campo3
                Case 4
                    Value = LocMovimentoFerias(Row).campo4
                Case 5
                    Value = LocMovimentoFerias(Row).campo5

            End Select
        Catch e As Exception
            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Handles column 1 the same way as the decimo grid, but writes into LocMovimentoFerias.
    ''' </summary>
    Public Sub trgPeriodosFerias_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgPeriodosFerias.CellValidate

        Try

            Select Case col

                Case 1
                    If LocMovimentoFerias(Row).campo1 = "0" Then
                        LocMovimentoFerias(Row).campo1 = "1"
                    Else
                        LocMovimentoFerias(Row).campo1 = "0"
                    End If

                    LocMovimentoFerias(Row).campo1 = Value

                    trgPeriodosFerias.Refresh(0)

            End Select

        Catch e As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Clears the form, disables the three picture containers and returns the tab control to its
    ''' first tab.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            Call Limpa_form()
            Picture2.Enabled = False
            Picture4.Enabled = False
            Picture6.Enabled = False
            TrocaTab(SSTab1, 0)
        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Public Sub Form_Load()

        Try
            ' The selector is bound to the name, matricula and contract controls that the lookups
            ' and the header read from.
            SelecaoFuncionario = New clsSelecionarFuncionario(Form, txtNmFuncionario, txtCdMatricula, mskSqContrato, "", False)
            Call ajustaPropriedadesPadrao(Form)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' The value -1 marks the form as not yet painted, so the first Form_Paint runs
            ' Limpa_form once.
            locPrimeiraVez = -1
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Public Sub Form_Paint()

        Try
            ' The flag is cleared before Limpa_form runs, so later repaints skip the reset.
            If locPrimeiraVez = -1 Then
                locPrimeiraVez = 0
                Call Limpa_form()
            End If
        Catch e As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)

        Try

            ' The empty Catch lets unload continue even if releasing the selector throws.
            SelecaoFuncionario.Finalize()

        Catch
        End Try

    End Sub

End Class
