' Builds the month-by-month maintenance of an employee's transport vouchers: it loads the employee
' and the cost-centre key for lookups, looks up transport companies, lines, periods and fares, and
' prints per-employee total rows. Most methods share state through class-level variables rather
' than parameters. LeFuncionario, or Ler_Empresa_Transp, sets glfTeste from glfCdLotacao, and the
' company, line and fare lookups then filter by that key. The report accumulators are printed and
' reset together by ImpTotMatricula. Limpa_Form and the date-field Leave handlers drive the form's
' focus and reset flow.
Imports VBLibrary
Imports SULibrary
Partial Public Class clrManutencaoValeTransporte
    Inherits SULibrary.SUControlador

#Region " Declaração de Variáveis da Classe "
'Declaração da classe baseada na tabela: Form:Manutencao_Anual_Vale_Transporte - Database SQL SERVER

    Public WithEvents panImpressao As SUControls.ISUPictureBox
    ''' <summary>
    ''' cmdOK receives focus once a valid end month is entered, and the month buttons and labels
    ''' below are re-enabled or cleared by Limpa_Form.
    ''' </summary>
    Public WithEvents cmdOK As SUControls.ISUCommandButton
    Public WithEvents cmdMesProximo As SUControls.ISUCommandButton
    Public WithEvents cmdMesAntes As SUControls.ISUCommandButton
    ''' <summary>
    ''' Shows the card number read by LeFuncionario.
    ''' </summary>
    Public WithEvents lblnrCartao As SUControls.ISULabel
    Public WithEvents lblDiasPeriodo As SUControls.ISULabel
    Public WithEvents lbldtApuracao As SUControls.ISULabel


#End Region

#Region " Procedimentos / Funções Particulares da Classe "


    ''' <summary>
    ''' Closes one employee's block of the report: it prints the underline and total rows only when
    ''' something was accumulated, then zeroes every accumulator so the next employee starts from
    ''' nothing.
    ''' </summary>
    Private Sub ImpTotMatricula()

        If glfQtTotal > 0 Then

            '... Se alterou uma linha na lista deve imprimir o subTotal referente ao
            'funcionario anterior

            'Imprime o total das alterações ...
            glfLinhaDetalhe = ""
            ' The underline row is padded past the detail columns and uses "<CR>" as the second
            ' argument, unlike the totals row further down, which passes an empty one.
            glfLinhaDetalhe = glfLinhaDetalhe & Space(53) & "  Total " & VB6Methods.String6(79, "_")
            Call supImprimeLinha(glfLinhaDetalhe, "<CR>")

            glfLinhaDetalhe = ""
            glfLinhaDetalhe = glfLinhaDetalhe & Space(10)

            'Demonstrativo das ultimas linhas usadas...
            glfLinhaDetalhe = glfLinhaDetalhe & Space(59) & "|"
            ' Each quantity is right-aligned in three columns by padding with 3 minus its
            ' formatted length, e.g. glfQtEmDiasCalc = 7 gives "7", two spaces and then "  7".
            glfLinhaDetalhe = glfLinhaDetalhe & Space(3 - VB6Methods.Len6(VB6Methods.Format6(glfQtEmDiasCalc, "##0")))
            glfLinhaDetalhe = glfLinhaDetalhe & VB6Methods.Format6(glfQtEmDiasCalc, "##0")
            glfLinhaDetalhe = glfLinhaDetalhe & " |"
            glfLinhaDetalhe = glfLinhaDetalhe & Space(3 - VB6Methods.Len6(VB6Methods.Format6(glfQtEmDiasInfo, "##0")))
            glfLinhaDetalhe = glfLinhaDetalhe & VB6Methods.Format6(glfQtEmDiasInfo, "##0")
            glfLinhaDetalhe = glfLinhaDetalhe & " |"
            glfLinhaDetalhe = glfLinhaDetalhe & Space(3 - VB6Methods.Len6(VB6Methods.Format6(glfQtMensalCalc, "##0")))
            glfLinhaDetalhe = glfLinhaDetalhe & VB6Methods.Format6(glfQtMensalCalc, "##0")
            glfLinhaDetalhe = glfLinhaDetalhe & " |"
            glfLinhaDetalhe = glfLinhaDetalhe & Space(3 - VB6Methods.Len6(VB6Methods.Format6(glfQtMensalInfo, "##0")))
            glfLinhaDetalhe = glfLinhaDetalhe & VB6Methods.Format6(glfQtMensalInfo, "##0")
            glfLinhaDetalhe = glfLinhaDetalhe & " |"
            glfLinhaDetalhe = glfLinhaDetalhe & Space(3 - VB6Methods.Len6(VB6Methods.Format6(glfQtExtraCalc, "##0")))
            glfLinhaDetalhe = glfLinhaDetalhe & VB6Methods.Format6(glfQtExtraCalc, "##0")
            glfLinhaDetalhe = glfLinhaDetalhe & " |"
            glfLinhaDetalhe = glfLinhaDetalhe & Space(3 - VB6Methods.Len6(VB6Methods.Format6(glfQtExtraInfo, "##0")))
            glfLinhaDetalhe = glfLinhaDetalhe & VB6Methods.Format6(glfQtExtraInfo, "##0")
            glfLinhaDetalhe = glfLinhaDetalhe & " |"    'Quantidade mordida - Deve ser incluido ...
            'Mesmo nao incluido nas linhas enriquece o relatorio

            glfLinhaDetalhe = glfLinhaDetalhe & Space(4)

            'total de dias...

            glfLinhaDetalhe = glfLinhaDetalhe & "|" & Space(5) & "| "

            ' The grand total uses six columns with a thousands mask, e.g. 1234 formats as "1,234"
            ' (five characters, with the locale's separator), so one space is prefixed.
            glfLinhaDetalhe = glfLinhaDetalhe & Space(6 - VB6Methods.Len6(VB6Methods.Format6(glfQtTotal, "##,##0")))
            glfLinhaDetalhe = glfLinhaDetalhe & VB6Methods.Format6(glfQtTotal, "##,##0")
            glfLinhaDetalhe = glfLinhaDetalhe & " | "
            ' The spent amount is right-aligned in ten columns with two decimals, e.g. 52.5
            ' becomes "52.50" padded with five spaces.
            glfLinhaDetalhe = glfLinhaDetalhe & Space(10 - VB6Methods.Len6(VB6Methods.Format6(glfVlGasto, "###,##0.00")))
            glfLinhaDetalhe = glfLinhaDetalhe & VB6Methods.Format6(glfVlGasto, "###,##0.00")
            glfLinhaDetalhe = glfLinhaDetalhe & " |"
            Call supImprimeLinha(glfLinhaDetalhe, "")

            'Escreve ...
        End If

        ' The reset runs whether or not a total was printed, so the accumulators never carry over
        ' between employees.
        glfQtPorDia = 0
        glfQtEmDiasCalc = 0
        glfQtEmDiasInfo = 0
        glfQtMensalCalc = 0
        glfQtMensalInfo = 0
        glfQtExtraCalc = 0
        glfQtExtraInfo = 0
        glfQtDevolvida = 0
        glfQtTotal = 0
        glfVlGasto = 0

    End Sub

    Private Sub IncluiNovaLinha()

        ' Grows the movement array by one slot and keeps its contents; after Limpa_Form's ReDim(0)
        ' the first call gives upper bound 1.
        ReDim Preserve glfMovimento(VB6ArrayMethods.UBound6(glfMovimento, 1) + 1)
        ' The grid row count follows the array's upper bound rather than its length, so an upper
        ' bound of 1 gives one row.
        trgMovimento.Rows = VB6ArrayMethods.UBound6(glfMovimento, 1)
        trgMovimento.Refresh(0)

    End Sub

    ''' <summary>
    ''' Prepares one entry of the level table: a nonzero ZeraNivel blanks the level, code and name,
    ''' and otherwise they are filled from the current snpControleQuebra record. In both cases every
    ''' counter of the entry is zeroed.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
        'Inicialização do Array de Níveis...

        If ZeraNivel Then
            glfTabNiveis(Nivel).Nivel = 0
            glfTabNiveis(Nivel).cdLotacao = ""
            glfTabNiveis(Nivel).nome = ""
        Else 'If acima..
            glfTabNiveis(Nivel).Nivel = Nivel
            glfTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            ' The level name is the masked cost-centre code, a hyphen and the cost-centre name.
            glfTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, glfMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If

        glfTabNiveis(Nivel).ValAnt = 0
        glfTabNiveis(Nivel).ValAtu = 0
        glfTabNiveis(Nivel).valor1 = 0
        glfTabNiveis(Nivel).valor2 = 0
        glfTabNiveis(Nivel).valor3 = 0
        glfTabNiveis(Nivel).valor4 = 0
        glfTabNiveis(Nivel).Valor(5) = 0
        glfTabNiveis(Nivel).Valor(6) = 0
        glfTabNiveis(Nivel).Valor(7) = 0
        glfTabNiveis(Nivel).reglidos = 0

    End Sub

    ''' <summary>
    ''' Returns the transport company's description for code pEmp within the cost centre held in
    ''' glfTeste, or "" when the query fails or finds no row. glfTeste must already be set by
    ''' LeFuncionario or Ler_Empresa_Transp.
    ''' </summary>
    Private Function LeEmpresa(ByVal pEmp) As String

        Dim Ret As Integer
        '---------------------------------------
        'Declaração do Alias: Local
        Dim Local As DAORecordset

        Ret = supCreateRecordset( _
        "SELECT * " & vbNewLine & _
            "FROM EmpresaTransporte " & vbNewLine & _
            "WHERE CdLotacao = '" & Replace(glfTeste, "'", "''") & "' " & vbNewLine & _
                "AND CdEmpresaTransp = " & pEmp, _
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, Local)

        If Not Ret Then
            LeEmpresa = ""
            Exit Function
        Else
            With Local
                Try
                    If Not .EOF Then
                        LeEmpresa = .Fields("DsEmpresaTransp").Value
                        ' Leaving from inside the Try still runs the Finally, so the recordset is
                        ' closed on every path.
                        Exit Function
                    End If
                Finally
                    .Close()
                End Try
                LeEmpresa = ""
            End With
        End If

    End Function

    ''' <summary>
    ''' Loads the employee typed in the form into the shared variables: person code, card number,
    ''' cost centre, and the lookup key glfTeste.
    ''' </summary>
    Private Sub LeFuncionario()

        ' With no matrícula typed, nothing is changed, including glfTeste.
        If txtCdMatricula.Text = "" Then
            Exit Sub
        End If

        glfLen = InStr(1, txtCdMatricula.Text, "-")

        ' The hyphen is taken to be the second-to-last character and is removed, e.g. "1234-5"
        ' becomes "1234" & "5" = "12345". Without a hyphen glbCdMatricula keeps its previous
        ' value.
        If glfLen Then
            glbCdMatricula = Mid(txtCdMatricula.Text, 1, VB6Methods.Len6(txtCdMatricula.Text) - 2) & Mid(txtCdMatricula.Text, VB6Methods.Len6(txtCdMatricula.Text), 1)
        End If

        ' CShort throws on a non-numeric or empty contract field, and no handler here catches it,
        ' so the exception reaches the caller.
        glbSqContrato = CShort(mskSqContrato.Text)

        Dim Ret As Integer
        'Declaração do Alias: Local
        Dim Local As DAORecordset

        Ret = supCreateRecordset( _
        "SELECT " & vbNewLine & _
                "cdLocal" & vbNewLine & _
                ",cdPessoa" & vbNewLine & _
                ",nrCartaoValeTransp " & vbNewLine & _
            "FROM Funcionario " & vbNewLine & _
            "WHERE CdMatricula = " & Val(glbCdMatricula) & " " & vbNewLine & _
                "AND SqContrato = " & glbSqContrato, _
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, Local)

        If Ret = True Then

            With Local
                Try
                    If Not .EOF Then
                        glbCdPessoa = CDbl(.Fields("cdPessoa").Value)
                        glfNrCartao = CDbl(.Fields("nrCartaoValeTransp").Value)
                        lblnrCartao.Caption = .Fields("nrCartaoValeTransp").Value

                        glfCdLotacao = AcessaLotacao(.Fields("cdlocal").Value)

                        ' The caption is built before any walk up the hierarchy, so it shows the
                        ' employee's own cost centre even if glfCdLotacao is then replaced by an
                        ' ancestor.
                        lblCdLotacao.Caption = supEditaMascara(glfCdLotacao, glfMascara) & " - " & glfNaLotacao
                        ' When the cost centre sits deeper than glfInQuebraVale, ProcuraLotacaoPai
                        ' climbs to the level where the voucher data is kept.
                        If glfNivel > glfInQuebraVale Then
                            Call ProcuraLotacaoPai()
                        End If
                    End If
                Finally
                    .Close()
                End Try

            End With

            ' glfTeste is the key every later lookup filters CdLotacao by: the unmasked code when
            ' glfInQuebraVale is nonzero, otherwise a single space. It is set even when no
            ' employee row was found, from whatever glfCdLotacao already held.
            If glfInQuebraVale Then
                glfTeste = supTiraMascara(glfCdLotacao, glfRetorno)
            Else
                glfTeste = Space(1)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns the line description for pLinha, using the company code of the current movement
    ''' record and the cost centre in glfTeste, or "" when nothing is found.
    ''' </summary>
    Private Function leLinha(ByVal pLinha As Object, ByVal snpMovimentoTransporte As DAORecordset) As String


        Dim Ret As Integer
        '---------------------------------------
        Dim Local As DAORecordset


        Ret = supCreateRecordset( _
        "SELECT *" & vbNewLine & _
            "FROM LinhaTransporte" & vbNewLine & _
            "WHERE CdLotacao = '" & Replace(glfTeste, "'", "''") & "'" & vbNewLine & _
            "	AND CdEmpresaTransp = " & snpMovimentoTransporte("CdEmpresaTransp").Value & vbNewLine & _
            "	AND CdLinhaTransp = " & pLinha, _
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, Local)


        If Not Ret Then
            leLinha = ""
            Exit Function
        Else
            With Local
                Try
                    If Not .EOF Then
                        leLinha = .Fields("DsLinhaTransp").Value
                        Exit Function
                    End If
                Finally
                    .Close()
                End Try
                leLinha = ""
            End With
        End If

    End Function

    ''' <summary>
    ''' Sets glfVlTarifa to the fare for the current record's company, line and period within
    ''' glfDtRef's period. The date is written as mm/dd/yyyy for the query.
    ''' </summary>
    Private Sub LeLinhaPeriodo(ByVal snpMovimentoTransporte As DAORecordset)
        Dim Ret As Integer
        '---------------------------------------
        'Declaração do Alias: Local
        Dim Local As DAORecordset

        Ret = supCreateRecordset( _
        "SELECT *" & vbNewLine & _
            "FROM LinhaPeriodo" & vbNewLine & _
            "WHERE CdLotacao = '" & Replace(glfTeste, "'", "''") & "'" & vbNewLine & _
            "	AND DtRefPeriodo = '" & VB6Methods.Format6(glfDtRef, "mm/dd/yyyy") & "'" & vbNewLine & _
            "	AND CdEmpresaTransp = " & snpMovimentoTransporte("CdEmpresaTransp").Value & vbNewLine & _
            "	AND CdLinhaTransp = " & snpMovimentoTransporte("CdLinhaTransp").Value & vbNewLine & _
            "	AND CdPeriodoTransp = " & snpMovimentoTransporte("CdPeriodoTransp").Value, _
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, Local)


        ' The fare is zeroed only when the query succeeds, so a found row gives its fare and an
        ' empty result gives 0. A failed query leaves the previous fare untouched.
        If Ret = True Then
            glfVlTarifa = 0
            With Local
                Try
                    If Not .EOF Then
                        glfVlTarifa = .Fields("VlTarifa").Value
                        Exit Sub
                    End If
                Finally
                    .Close()
                End Try
            End With
        End If

    End Sub

    ''' <summary>
    ''' Fills glfInicio and glfFim with the period's start and end dates as dd/mm/yyyy text. If the
    ''' query fails or finds no row, both keep their previous values.
    ''' </summary>
    Private Sub LePeriodo(ByVal snpMovimentoTransporte As DAORecordset)

        Dim Ret As Integer
        '---------------------------------------
        'Declaração do Alias: Local
        Dim Local As DAORecordset

        Ret = supCreateRecordset( _
        "SELECT *" & vbNewLine & _
            "FROM PeriodoTransporte" & vbNewLine & _
            "WHERE DtRefPeriodo = '" & VB6Methods.Format6(snpMovimentoTransporte("DtRefPeriodo").Value, "mm/dd/yyyy") & "'" & vbNewLine & _
            "	AND CdPeriodoTransp = " & snpMovimentoTransporte("CdPeriodoTransp").Value, _
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, Local)

        If Ret = True Then

            With Local
                Try
                    If Not .EOF Then
                        glfInicio = VB6Methods.Format6(.Fields("dtInicioPeriodo").Value, "dd/mm/yyyy")
                        glfFim = VB6Methods.Format6(.Fields("dtFimPeriodo").Value, "dd/mm/yyyy")
                        Exit Sub
                    End If
                Finally
                    .Close()
                End Try
            End With
        End If

    End Sub

    ''' <summary>
    ''' Works like LeEmpresa, but first recomputes glfTeste from glfCdLotacao. That also changes the
    ''' key the other lookups will use afterwards.
    ''' </summary>
    Private Function Ler_Empresa_Transp(ByVal pEmp) As String

        Dim Ret As Integer
        '---------------------------------------
        'Declaração do Alias: Local
        Dim Local As DAORecordset

        If glfInQuebraVale Then
            glfTeste = supTiraMascara(glfCdLotacao, glfRetorno)
        Else
            glfTeste = Space(1)
        End If

        Ret = supCreateRecordset( _
        "SELECT " & vbNewLine & _
                "DsEmpresaTransp " & vbNewLine & _
            "FROM EmpresaTransporte " & vbNewLine & _
            "WHERE CdLotacao = '" & Replace(glfTeste, "'", "''") & "' and CdEmpresaTransp = " & pEmp, _
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, Local)

        If Not Ret Then
            Ler_Empresa_Transp = ""
            Exit Function
        Else
            With Local
                Try
                    If Not .EOF Then
                        Ler_Empresa_Transp = .Fields("DsEmpresaTransp").Value
                        Exit Function
                    End If
                Finally
                    .Close()
                End Try
                Ler_Empresa_Transp = ""
            End With
        End If

    End Function

    ''' <summary>
    ''' Unlike the other lookups, this one uses the class-level recordset snpWk, so it replaces and
    ''' closes whatever that variable held before. The filter uses glfTeste as left by the last
    ''' method that set it.
    ''' </summary>
    Private Function Ler_Linha_Transporte(ByVal pEmp, ByVal Plin) As String

        Dim Ret As Integer

        Ret = supCreateRecordset( _
        "SELECT " & vbNewLine & _
                "DsLinhaTransp " & vbNewLine & _
            "FROM LinhaTransporte " & vbNewLine & _
            "WHERE CdLotacao = '" & Replace(glfTeste, "'", "''") & "' " & vbNewLine & _
                "AND CdEmpresaTransp = " & pEmp & " " & vbNewLine & _
                "AND CdLinhaTransp = " & Plin, _
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk)


        If Not Ret Then
            Ler_Linha_Transporte = ""
            Exit Function
        Else
            With snpWk
                Try
                    If Not .EOF Then
                        Ler_Linha_Transporte = .Fields("DsLinhaTransp").Value
                        Exit Function
                    End If
                Finally
                    .Close()
                End Try
                Ler_Linha_Transporte = ""
            End With
        End If

    End Function

    ''' <summary>
    ''' Steps the form back one stage per call. With a date typed, only the date is cleared. With no
    ''' date and the employee fields locked, they are unlocked. With no date and the fields already
    ''' unlocked, the employee is cleared. Repeated calls therefore go date, then unlock, then clear
    ''' employee, and every call empties the grid and disables Grava and Exclui.
    ''' </summary>
    Private Sub Limpa_Form()

        Try

            panImpressao.Visible = False

            mskDtRefDesconto.Enabled = True
            cmdMesProximo.Enabled = True
            cmdMesAntes.Enabled = True


            If mskDtRefDesconto.Text = "" Then
                If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then
                    txtNmFuncionario.Clear()
                    txtCdMatricula.Clear()
                    mskSqContrato.Clear()
                    lblCdLotacao.Caption = ""
                    mskDtRefDesconto.Clear()
                    txtNmFuncionario.Enabled = True
                    supVoltaCampo(txtNmFuncionario)
                Else
                    txtNmFuncionario.Enabled = True
                    txtCdMatricula.Enabled = True
                    CmdBotaoConsultaEspecifica.Enabled = True
                    mskDtRefDesconto.Clear()
                    supVoltaCampo(txtCdMatricula)
                End If
            Else
                mskDtRefDesconto.Clear()
                supVoltaCampo(mskDtRefDesconto)
            End If

            lblDiasPeriodo.Caption = ""
            lbldtApuracao.Caption = ""

            'Limpa as multi-linhas
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            ' Resetting to upper bound 0 matches the grid's zero rows, so IncluiNovaLinha can grow
            ' both together again.
            ReDim glfMovimento(0)

            trgMovimento.Rows = 0

            trgMovimento.Refresh(0)


            glbCdAtivo = 0  'variavel indica que a tela entra sem registro Ativo !!!!

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Pre-fills the end month from the selection's dtDe when the field is empty.
    ''' </summary>
    Public Sub mskDtDescFim_Enter()


        Try

            If mskDtDescFim.Text = "" Then
                mskDtDescFim.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy")

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub mskDtDescFim_Leave()

        Try

            ' While focus stays on this field, no validation runs.
            If Me.Form.ActiveControl6 Is mskDtDescFim Then
                Exit Sub
            End If

            If Not supValidaCampo(mskDtDescFim) Then
                Exit Sub
            End If

            Dim Data As Object = Nothing

            If Not supValidaData(mskDtDescFim, Data) Then
                supVoltaCampo(mskDtDescFim)
                Exit Sub
            End If

            ' Turns the month/year into a full date by prefixing day 01, e.g. "03/2024" becomes
            ' "01/03/2024", which is valid, while month 13 fails.
            If Not VB6Methods.IsDate6("01/" & VB6Methods.Format6(mskDtDescFim.FormattedText, "mm/yyyy")) Then
                supSMsgBox("Intervalo data inválido", vbExclamation)
                supVoltaCampo(mskDtDescFim)
                Exit Sub
            End If

            supVoltaCampo(cmdOK)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Pre-fills the start month from dtDe when empty, without a separator in the text.
    ''' </summary>
    Public Sub mskDtDescIni_Enter()

        Try

            If mskDtDescIni.Text = "" Then
                mskDtDescIni.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mmyyyy")
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub mskDtDescIni_Leave()

        Try

            If Me.Form.ActiveControl6 Is mskDtDescIni Then
                Exit Sub
            End If

            If Not supValidaCampo(mskDtDescIni) Then
                Exit Sub
            End If

            Dim Data As Object = Nothing

            If Not supValidaData(mskDtDescIni, Data) Then
                supVoltaCampo(mskDtDescIni)
                Exit Sub
            End If

            ' Same day-01 check as the end month, but a valid start month leaves focus where the
            ' user moved it.
            If Not VB6Methods.IsDate6("01/" & VB6Methods.Format6(mskDtDescIni.FormattedText, "mm/yyyy")) Then
                supSMsgBox("Intervalo data inválido", vbExclamation)
                supVoltaCampo(mskDtDescIni)
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub mskDtRefDesconto_Leave()

        Try

            If Me.Form.ActiveControl6 Is mskDtRefDesconto Then
                Exit Sub
            End If

            ' Moving to the button bar skips validation and reloading, so toolbar actions can run
            ' on the current state.
            If Me.Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If

            ' An empty date with the employee fields unlocked means no employee is selected, so
            ' the handler just leaves. Otherwise the date defaults to glfDtDescIni.
            If mskDtRefDesconto.Text = "" Then
                If txtCdMatricula.Enabled AndAlso txtNmFuncionario.Enabled Then
                    Exit Sub
                Else
                    mskDtRefDesconto.Text = VB6Methods.Format6(glfDtDescIni, "mmyyyy")
                End If
            End If

            If mskDtRefDesconto.Text = "" Or mskDtRefDesconto.Text = "" Then
                supSMsgBox("Data inválida ", vbExclamation)
                supVoltaCampo(mskDtRefDesconto)
                Exit Sub
            End If

            If Not VerificarDataValida(mskDtRefDesconto.Text, True) Then
                Exit Sub
            End If

            Dim Data As Object = Nothing

            If Not supValidaData(mskDtRefDesconto, Data) Then
                supVoltaCampo(mskDtRefDesconto)
                Exit Sub
            End If

            ' The chosen month is stored as its first day, e.g. 03/2024 gives "01/03/2024", only
            ' after every check has passed and just before ReabreArquivo runs.
            glfDtRefDesconto = "01/" & mskDtRefDesconto.FormattedText
            Call ReabreArquivo()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Climbs the cost-centre hierarchy from glfCdLotacao until a stored level is no deeper than
    ''' glfInQuebraVale. The loop stops early if a query fails or a code is not found, and then
    ''' leaves glfCdLotacao at the stepped code.
    ''' </summary>
    Private Sub ProcuraLotacaoPai()

        Dim Ret As Integer
        '---------------------------------------
        'Declaração do Alias: Local
        Dim Local As DAORecordset

        While True

            ' Each pass first reduces the code by one mask level, then checks that code in
            ' Lotacao.
            glfCdLotacao = supDesceNivelMascara(glfCdLotacao, glfMascara)

            Ret = supCreateRecordset( _
            "Select * from Lotacao where cdLotacao ='" & Replace(glfCdLotacao, "'", "''") & "'", 0, _
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, Local)

            If Not Ret Then
                Exit Sub
            End If

            With Local
                Try
                    If Not .EOF Then
                        glfCdLotacao = .Fields("CdLotacao").Value
                        glfNivel = .Fields("NrNivel").Value
                        ' For example, with glfInQuebraVale = 2 and rows found at NrNivel 3 and
                        ' then 2, the first pass jumps to the next iteration and the second pass
                        ' stops.
                        If glfNivel > glfInQuebraVale Then
                            ' Jumping out of the Try still runs the Finally, so every pass closes
                            ' its recordset before looping.
                            GoTo lblProximo
                        End If
                    End If
                Finally
                    .Close()
                End Try
                Exit Sub
            End With

lblProximo:
        End While

    End Sub

    ''' <summary>
    ''' Returns cdOrganograma from the first Empresa row, or 0 when the query fails or the table is
    ''' empty. The result is converted to Short.
    ''' </summary>
    Private Function ProcuraOrganogramaPrincipal() As Short
        Dim Ret As Integer
        '---------------------------------------
        'Declaração do Alias: Local
        Dim Local As DAORecordset

        Ret = supCreateRecordset( _
        "SELECT * from Empresa", 0, _
        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, Local)

        If Not Ret Then
            ProcuraOrganogramaPrincipal = 0
            Exit Function
        End If

        With Local
            Try
                ProcuraOrganogramaPrincipal = If(.EOF, 0, .Fields("cdOrganograma").Value)
            Finally
                .Close()
            End Try
        End With

    End Function

#End Region

End Class
