' Runs the data-entry screen for moving functional indicators. Field events remove the display
' mask when a field is entered, pass keys to shared handling, and validate the field when it is
' left. On leaving, the value fields look up a sequence for the chosen indicator through
' BuscaSequenciaIndicador. Most of them then call ReabreArquivo to refresh the movement data;
' picking an employee does the same. CriticasIndicadorCovid checks an employee and contract
' against the admission date and existing history rows for indicator 1005, writing each rejection
' to file number 1, which must already be open for output. VerificaCriticasCOVID later reopens
' CriticaCOVID.txt and prints its lines as a report.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoIndicadorFuncional
    Inherits SUControlador

    Private dadosSelecaoFuncionario As New Seleciona
    Private glfNomeTabela As String = ""
    Private glfNomePessoa As String = ""
    Private glfMascara As New VBLibrary.VB6FixedString(50)
    Private glfDescricaoLog As String = ""

    Public WithEvents cmdCancela As SUControls.ISUCommandButton

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' The KeyDown handlers pass the field and key code to supVerificaTeclasEspeciais for shared
    ''' key handling. Every handler here reports failures to supTrataErro through the VB Err object,
    ''' not the caught exception.
    ''' </summary>
    Public Sub txtIntervaloDe_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            supVerificaTeclasEspeciais(txtIntervaloDe, KeyCode)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The result of supValidaCampo is ignored here, unlike in the value fields, so nothing else
    ''' depends on this field being valid.
    ''' </summary>
    Public Sub txtIntervaloDe_Leave()

        Try

            supValidaCampo(txtIntervaloDe)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The mask is removed on entry so the user edits the raw value; the value fields follow the
    ''' same pattern.
    ''' </summary>
    Public Sub txtValor_Enter()

        Try

            txtValor.Text = supTiraMascara(txtValor.Text, glfRetorno)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtValor_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            supVerificaTeclasEspeciais(txtValor, KeyCode)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtValor_Leave()

        Try

            ' Leaving toward either option button skips validation, so the user can switch mode
            ' without being held on an invalid value.
            If Form.ActiveControl6 Is optMatricula Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is optValor Then
                Exit Sub
            End If

            If supValidaCampo(txtValor) = False Then
                Exit Sub
            End If

            ' The lookup combines the indicator code with the typed value; Val turns non-numeric
            ' text into 0. An empty result means no sequence matched: focus goes back to the field
            ' and the data is not reopened.
            glbParametro = BuscaSequenciaIndicador(Val(mskcdIndicador.Text), Val(txtValor.Text))

            If glbParametro = "" Then
                supSMsgBox("Sequência inválida.", 48)
                supVoltaCampo(txtValor)
                Exit Sub
            End If

            ReabreArquivo()

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtValorAte_Enter()

        Try

            txtValorAte.Text = supTiraMascara(txtValorAte.Text, glfRetorno)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtValorAte_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            supVerificaTeclasEspeciais(txtValorAte, KeyCode)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtValorAte_Leave()

        Try

            ' Moving back to the indicator or the lower-bound field skips validation, so the range
            ' can be edited in either order.
            If Form.ActiveControl6 Is mskcdIndicador Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is txtValorDe Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is optMatricula Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is optValor Then
                Exit Sub
            End If

            If supValidaCampo(txtValorAte) = False Then
                Exit Sub
            End If

            ' The value 9999 is accepted without a lookup. For example, "9999" goes straight to
            ' the refresh step, while "12" must match a sequence first.
            If Val(txtValorAte.Text) <> 9999 Then
                glbParametro = BuscaSequenciaIndicador(Val(mskcdIndicador.Text), Val(txtValorAte.Text))

                If glbParametro = "" Then
                    supSMsgBox("Sequência inválida.", 48)
                    supVoltaCampo(txtValorAte)
                    Exit Sub
                End If
            End If

            ' The refresh runs only when both chkGera and chkSubstitui are unchecked.
            If chkGera.Value = 0 And chkSubstitui.Value = 0 Then
                ReabreArquivo()
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtValorDe_Enter()

        Try

            txtValorDe.Text = supTiraMascara(txtValorDe.Text, glfRetorno)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtValorDe_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            supVerificaTeclasEspeciais(txtValorDe, KeyCode)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub txtValorDe_Leave()

        Try

            If Form.ActiveControl6 Is optMatricula Then
                Exit Sub
            End If

            If Form.ActiveControl6 Is optValor Then
                Exit Sub
            End If

            If supValidaCampo(txtValorDe) = False Then
                Exit Sub
            End If

            ' A zero lower bound is accepted without a lookup. Unlike the other value fields, this
            ' one never calls ReabreArquivo.
            If Val(txtValorDe.Text) = 0 Then
                Exit Sub
            End If

            glbParametro = BuscaSequenciaIndicador(Val(mskcdIndicador.Text), Val(txtValorDe.Text))

            If glbParametro = "" Then
                supSMsgBox("Sequência inválida.", 48)
                supVoltaCampo(txtValorDe)
                Exit Sub
            End If


        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub SelecaoFuncionario_AposSelecao(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta

        ' The selected matricula is copied into glfCdMatricula before the refresh, so
        ' ReabreArquivo works with the new employee.
        glfCdMatricula = Val(glbCdMatricula)

        ReabreArquivo()

        supVoltaCampo(trgMovimento)

    End Sub

    ''' <summary>
    ''' Returns True when the pair must be rejected, and also when a query fails; otherwise returns
    ''' False. With parGrava set it runs the admission and overlap checks; otherwise it runs the
    ''' single check whose message refers to excluding. Each rejection is written to file number 1
    ''' as "matricula/contrato: message".
    ''' </summary>
    Private Function CriticasIndicadorCovid(cdMatricula As Object, sqContrato As Object, nrSequencia As Object, dtReferencia As Object, parGrava As Boolean)
        Dim rs As DAORecordset

        'VALIDAR DATA DE INICIAL MENOR QUE A DATA DE ADMISSÃO
        Dim dataInicialCovid As Date = FormatarDataPorCultura(dtReferencia, Enums.IndicardorFormatoData.PT_BR)

        If parGrava Then
            If Not funConsultaSQLEx("select dtAdmissao from funcionario" &
                                   " WHERE cdMatricula = " & cdMatricula &
                                   " AND sqContrato = " & sqContrato, 0, glbDatabaseEmpresaODBC, rs) Then
                CriticasIndicadorCovid = True
                Exit Function
            End If

            If Not rs.EOF Then
                ' The admission date is reduced to the first day of its month. For example,
                ' 15/03/2020 becomes 01/03/2020, so a reference of 20/03/2020 passes but
                ' 28/02/2020 is rejected.
                Dim dataAdmissao As String = VB6Methods.Format6("01/" & VB6Methods.Format6(rs.Item("dtAdmissao").Value, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
                Dim dataAdmissaoParse As Date = New Date(Year(dataAdmissao), Month(dataAdmissao), Day(dataAdmissao))
                If dataInicialCovid < dataAdmissaoParse Then
                    VB6FileMethods.FilePrintLine6(1, VB6Methods.Str6(cdMatricula) & "/" & VB6Methods.Str6(sqContrato) & ": data de admissão anterior a data de início do indicador funcional. ")
                    rs.Close()

                    CriticasIndicadorCovid = True
                    Exit Function
                End If
            End If

            'VALIDAR INDICADOR FUNCIONAL MAIOR QUE O PERIODO INFORMADO
            If Not funConsultaSQLEx("select dtInicio, dtFim from HISTORICOINDICADORFUNCIONAL" &
                                   " WHERE cdMatricula = " & cdMatricula &
                                   " AND sqContrato = " & sqContrato &
                                   " AND cdIndicador = 1005", 0, glbDatabaseEmpresaODBC, rs) Then
                CriticasIndicadorCovid = True
                Exit Function
            End If

            ' Only the first returned row is examined; any further history rows are not checked.
            If Not rs.EOF Then
                Dim dataInicio As String = VB6Methods.Format6(rs.Item("dtInicio").Value, "dd/mm/yyyy", 0, 0)
                Dim dataInicioIndicador As Date = New Date(Year(dataInicio), Month(dataInicio), Day(dataInicio))
                Dim dataFimIndicador As Date
                Dim dataFim As String = VB6Methods.Format6(rs.Item("dtFim").Value, "dd/mm/yyyy", 0, 0)

                ' When dtFim is empty, dataFimIndicador keeps the default Date. That makes the "=
                ' Nothing" test below true and the range test false.
                If dataFim <> "" Then
                    dataFimIndicador = New Date(Year(dataFim), Month(dataFim), Day(dataFim))
                End If

                ' An open-ended existing row that starts after the reference date is rejected. For
                ' example, an existing start of 10/05/2021 with no end and a reference of
                ' 01/05/2021 is rejected.
                If dataInicialCovid < dataInicioIndicador And dataFimIndicador = Nothing Then
                    VB6FileMethods.FilePrintLine6(1, VB6Methods.Str6(cdMatricula) & "/" & VB6Methods.Str6(sqContrato) & ": Há um indicador funcional de COVID19 posterior ao período informado. ")
                    rs.Close()

                    CriticasIndicadorCovid = True
                    Exit Function
                End If

                ' A reference date inside a closed existing period, including both ends, is
                ' rejected.
                If dataInicialCovid >= dataInicioIndicador And dataInicialCovid <= dataFimIndicador Then
                    VB6FileMethods.FilePrintLine6(1, VB6Methods.Str6(cdMatricula) & "/" & VB6Methods.Str6(sqContrato) & ": Há um indicador funcional de COVID19 aberto para o período informado. ")
                    rs.Close()

                    CriticasIndicadorCovid = True
                    Exit Function
                End If
            End If

        Else
            'VALIDAR INDICADOR FUNCIONAL MENOR PARA A DATA INFORMADA
            If Not funConsultaSQLEx("select dtInicio from HISTORICOINDICADORFUNCIONAL" &
                               " WHERE cdMatricula = " & cdMatricula &
                               " AND sqContrato = " & sqContrato &
                               " AND cdIndicador = 1005", 0, glbDatabaseEmpresaODBC, rs) Then
                CriticasIndicadorCovid = True
                Exit Function
            End If

            If Not rs.EOF Then
                ' The start is formatted month-first and parsed as EN_US through ObterDateTime.
                ' For text that is not a date it yields Date.MinValue, which is never later than
                ' the reference, so the check passes.
                Dim dataInicio As String = VB6Methods.Format6(rs.Item("dtInicio").Value, "mm/dd/yyyy", 0, 0)
                Dim dataInicioIndicador As Date = ObterDateTime(dataInicio, Enums.IndicardorFormatoData.EN_US)

                If dataInicialCovid < dataInicioIndicador Then
                    VB6FileMethods.FilePrintLine6(1, VB6Methods.Str6(cdMatricula) & "/" & VB6Methods.Str6(sqContrato) & ": Não é possível excluir um indicador de COVID de um período posterior. ")
                    rs.Close()

                    CriticasIndicadorCovid = True
                    Exit Function
                End If

            End If
        End If

        ' This close covers every path that ends without a rejection.
        rs.Close()

        CriticasIndicadorCovid = False
    End Function

    Private Sub VerificaCriticasCOVID()
        ' A non-empty critique file means rejections were written. Handle 1 is closed and reopened
        ' on the same file for input, and each line is printed as a report detail line.
        If FileLen(RetornaDiretorioEmpresa() & "\CriticaCOVID.txt") > 0 Then

            VB6FileMethods.FileClose6(1)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            VB6FileMethods.FileOpen6(1, RetornaDiretorioEmpresa() & "\CriticaCOVID.txt", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

            supParametrosConfiguracaoRelatorio("C", 0, "CriticasCOVID.rel", -1, -1, 1)
            ' If the report cannot be started, the file and the mouse pointer are released before
            ' leaving.
            If supInicializaRelatorio(244, "<@" & glbNomeEmpresa & "@>", Nothing) = False Then
                VB6FileMethods.FileClose6(1)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Exit Sub
            End If

            Do While VB6FileMethods.EOF6(1) = False

                ' Each line passes through glbSQL into the first report column before the detail
                ' line is printed.
                glbSQL = VB6FileMethods.FileLineInput6(1)
                glbColunas(1).dsTexto = glbSQL
                supMontaImprimeLinhaDetalhe()

            Loop

            supFinalizaRelatorio(Nothing)

            VB6FileMethods.FileClose6(1)

        End If

        ' This close runs in every case, so file number 1 is released even when the file was
        ' empty.
        VB6FileMethods.FileClose6(1)

    End Sub

    Private Function ObterDateTime(ByVal dataReferencia As Object, ByVal cultura As Enums.IndicardorFormatoData) As Date
        Dim _servicoDeData As Date = Date.MinValue

        ' Or evaluates both sides, and IsDate on Nothing is False, so a null input also returns
        ' Date.MinValue.
        If IsNothing(dataReferencia) Or Not IsDate(dataReferencia) Then
            ObterDateTime = _servicoDeData
            Exit Function
        End If

        _servicoDeData = FormatarDataPorCultura(dataReferencia, cultura)

        ObterDateTime = _servicoDeData
    End Function


    Private Function FormatarDataPorCultura(ByVal dataReferencia As Object, ByVal cultura As Enums.IndicardorFormatoData) As Date
        Dim ano As Integer
        Dim mes As Integer
        Dim dia As Integer
        Dim dateIndex As Integer
        Dim monthIndex As Integer
        Dim yearIndex As Integer = 2
        ' The text is split on "/" and the year is read from the third part. Fewer than three
        ' parts throws IndexOutOfRangeException, and non-numeric parts fail the implicit
        ' conversion to Integer.
        Dim separadorDeData As String() = dataReferencia.ToString().Split("/")

        ' With PT_BR, part 0 becomes the month and part 1 the day; with any other culture it is
        ' the reverse. For example, "03/15/2021" under PT_BR gives 15 March 2021.
        If Enums.IndicardorFormatoData.PT_BR = cultura Then
            dateIndex = 1
            monthIndex = 0
        Else
            dateIndex = 0
            monthIndex = 1
        End If

        dia = separadorDeData(dateIndex)
        mes = separadorDeData(monthIndex)
        ano = separadorDeData(yearIndex)

        ' New Date throws when the day or month is out of range for the year.
        FormatarDataPorCultura = New Date(ano, mes, dia)
    End Function

    Public Sub mskcdIndicador_Click()

        Try

            ' These globals configure the shared lookup dialog that supConsultaTabela opens: its
            ' title, table, displayed columns and the column returned as the selection.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Indicador Funcional"
            glbNomeTabela = "IndicadorFuncional"
            glbCampo = "[cdIndicador][dsIndicador]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdIndicador"
            glbSQL = "Select * from IndicadorFuncional "
            ' Indicators listed in INDICADORFUNCIONALINSTALACAO are excluded, and the list is
            ' sorted by description.
            glbSQL = glbSQL + " where cdIndicador not in(Select cdIndicador from INDICADORFUNCIONALINSTALACAO) order by dsIndicador"
            supConsultaTabela("", Nothing)

            supVoltaCampo(mskcdIndicador)

            'Codigo selecionado.
            If glbItemSelect <> "" Then
                mskcdIndicador.Text = glbItemSelect
                ' The indicator's description is fetched from IndicadorFuncional and shown in
                ' lblNmFuncionario.
                lblNmFuncionario.Caption = BuscaDescricao("IndicadorFuncional", mskcdIndicador.Text, "cdIndicador", "dsIndicador", "")
                SendKeys("TAB", False)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
