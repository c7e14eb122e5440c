' Prepares the guarantee and counter-guarantee tables of this annex for two callers.
' funMontaContainerIA merges both tables into one container and returns it as an ADO recordset.
' ObterValoresAnexo copies the total V and %V-over-RCL figures for the last period of the range
' into class fields. Both derive a semestral flag and a period code from 1 to 5 from the month
' range, set glfValoresRCLPadrao, shape the containers with subInicializaContainers, pass them to
' GerarRelatorio, and then read the rows left in them. CarregarSaldosContabeis separately sums
' accounting balances into the shared glfTotaisRelatorio dictionary, one entry per report line.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao

Partial Public Class clsSICONFI_RGF_ANEXO03

    'Variável abaixo para definir se os valores das linhas V e %V sobre a RCL, que aparece no quadro 
    'Garantias e Contragarantias Concendidas, devem ser provenientes do relatório 6 (outros)

    Private Const cLinhaTotalV As String = "75"
    ''' <summary>
    ''' ObterValoresAnexo searches for both values in the idRegistro column of the guarantees
    ''' container: "75" finds the total V row and "110" the %V-over-RCL row.
    ''' </summary>
    Private Const cLinhaPercTotalVSobreRCL As String = "110"

    ''' <summary>
    ''' Holds one accumulator per report line in glfTotaisRelatorio, and CarregarSaldosContabeis
    ''' fills either the quadrimester or the semester fields depending on print mode. Because this
    ''' is a value type, a copy read from the dictionary has to be stored back, or the sums are
    ''' lost.
    ''' </summary>
    Private Structure glfValoresRelatorio
        Dim cdLinhaRelatorio As Short
        Dim VlSaldoAnterior As Decimal
        Dim vlQuadrimestre1 As Decimal
        Dim vlQuadrimestre2 As Decimal
        Dim vlQuadrimestre3 As Decimal
        Dim vlSemestre1 As Decimal
        Dim vlSemestre2 As Decimal
    End Structure

    Private Enum enumQuadrosAnexo03
        QUADRO_GARANTIASCONCEDIDAS = 1
        QUADRO_CONTRAGARANTIASCONCEDIDAS = 2
    End Enum

    ''' <summary>
    ''' Gives the two table containers the same column layout and gives the divergence container its
    ''' own. Both callers run this before GerarRelatorio, so the period columns match the print
    ''' mode.
    ''' </summary>
    Public Sub subInicializaContainers( _
           ByVal parImprimeSemestral As Boolean, _
           ByVal parclsGarantiasConcedidasAnexo03 As SULibrary.clsContainer, _
           ByVal parclsContraGarantiasConcedidasAnexo03 As SULibrary.clsContainer, _
           ByVal parclsDivergenciaRCL As SULibrary.clsContainer)

        'Inicializando a Classe que irá conter os dados das colunas a do relatório
        parclsGarantiasConcedidasAnexo03.DeleteFields()
        parclsGarantiasConcedidasAnexo03.AddField("dsLinha", SULibrary.enuContainerDataType.enuCDTString)
        parclsGarantiasConcedidasAnexo03.AddField("nrLinha", SULibrary.enuContainerDataType.enuCDTIntenger)
        parclsGarantiasConcedidasAnexo03.AddField("vlSaldoAnterior", SULibrary.enuContainerDataType.enuCDTCurrency)
        ' Semestral mode gets two cumulative period columns and quadrimester mode gets three. Code
        ' that later reads these columns picks the names by the same flag, so both places must
        ' agree.
        If parImprimeSemestral Then
            parclsGarantiasConcedidasAnexo03.AddField("vlSaldoAte1Sem", SULibrary.enuContainerDataType.enuCDTCurrency)
            parclsGarantiasConcedidasAnexo03.AddField("vlSaldoAte2Sem", SULibrary.enuContainerDataType.enuCDTCurrency)
        Else
            parclsGarantiasConcedidasAnexo03.AddField("vlSaldoAte1Quad", SULibrary.enuContainerDataType.enuCDTCurrency)
            parclsGarantiasConcedidasAnexo03.AddField("vlSaldoAte2Quad", SULibrary.enuContainerDataType.enuCDTCurrency)
            parclsGarantiasConcedidasAnexo03.AddField("vlSaldoAte3Quad", SULibrary.enuContainerDataType.enuCDTCurrency)
        End If
        ' ObterValoresAnexo locates the total rows by this key.
        parclsGarantiasConcedidasAnexo03.AddField("idRegistro", SULibrary.enuContainerDataType.enuCDTString)


        'Inicializando a Classe que irá conter os dados das colunas a do relatório
        parclsContraGarantiasConcedidasAnexo03.DeleteFields()
        parclsContraGarantiasConcedidasAnexo03.AddField("dsLinha", SULibrary.enuContainerDataType.enuCDTString)
        parclsContraGarantiasConcedidasAnexo03.AddField("nrLinha", SULibrary.enuContainerDataType.enuCDTIntenger)
        parclsContraGarantiasConcedidasAnexo03.AddField("vlSaldoAnterior", SULibrary.enuContainerDataType.enuCDTCurrency)
        If parImprimeSemestral Then
            parclsContraGarantiasConcedidasAnexo03.AddField("vlSaldoAte1Sem", SULibrary.enuContainerDataType.enuCDTCurrency)
            parclsContraGarantiasConcedidasAnexo03.AddField("vlSaldoAte2Sem", SULibrary.enuContainerDataType.enuCDTCurrency)
        Else
            parclsContraGarantiasConcedidasAnexo03.AddField("vlSaldoAte1Quad", SULibrary.enuContainerDataType.enuCDTCurrency)
            parclsContraGarantiasConcedidasAnexo03.AddField("vlSaldoAte2Quad", SULibrary.enuContainerDataType.enuCDTCurrency)
            parclsContraGarantiasConcedidasAnexo03.AddField("vlSaldoAte3Quad", SULibrary.enuContainerDataType.enuCDTCurrency)
        End If
        parclsContraGarantiasConcedidasAnexo03.AddField("idRegistro", SULibrary.enuContainerDataType.enuCDTString)

        'Inicializando a Classe que irá conter as divergências (Anexo versus RCL)
        parclsDivergenciaRCL.DeleteFields()
        ' Each divergence row carries two text tags and up to four amounts.
        parclsDivergenciaRCL.AddField("TipoDado", SULibrary.enuContainerDataType.enuCDTString)
        parclsDivergenciaRCL.AddField("TipoAnexo", SULibrary.enuContainerDataType.enuCDTString)
        parclsDivergenciaRCL.AddField("Valor1", SULibrary.enuContainerDataType.enuCDTCurrency)
        parclsDivergenciaRCL.AddField("Valor2", SULibrary.enuContainerDataType.enuCDTCurrency)
        parclsDivergenciaRCL.AddField("Valor3", SULibrary.enuContainerDataType.enuCDTCurrency)
        parclsDivergenciaRCL.AddField("Valor4", SULibrary.enuContainerDataType.enuCDTCurrency)

    End Sub

    ''' <summary>
    ''' Returns every numbered row of both tables in one list, guarantee rows first and then
    ''' counter-guarantee rows. The list always has three period columns, whatever the print mode.
    ''' RCL values always come from the default source, because glfValoresRCLPadrao is fixed to
    ''' True, and the UG argument passed on is -1.
    ''' </summary>
    Public Function funMontaContainerIA( _
      ByVal pardtMesInicial As Short, _
      ByVal pardtMesFinal As Short) As Object

        Dim clsDivergenciaRCL As New SULibrary.clsContainer
        Dim rclGarantiasConcedidasAnexo03 As New SULibrary.clsContainer
        Dim clsGarantiasConcedidasAnexo03 As New SULibrary.clsContainer
        Dim rclContraGarantiasConcedidasAnexo03 As New SULibrary.clsContainer
        Dim blnImprimeSemestral As Boolean
        Dim lngNumLinhas As Integer
        Dim dtMesInicial As Short
        Dim dtMesFinal As Short
        Dim bytQuadrimestre As Short

        blnImprimeSemestral = False
        ' A range is semestral only when it spans six months and ends in June or December, e.g.
        ' 1..6 or 7..12. The range 1..12 differs by eleven, so it is not semestral.
        If (pardtMesFinal - pardtMesInicial) = 5 And (pardtMesFinal = 6 Or pardtMesFinal = 12) Then
            blnImprimeSemestral = True
        End If

        ' A four-month range ending in April gives code 1, ending in August gives 2, and ending in
        ' any other month gives 3. Any other span gives 4 if it ends in June and 5 otherwise. For
        ' example 5..8 gives 2, while both 7..12 and 1..12 give 5.
        If (pardtMesFinal - pardtMesInicial) = 3 Then
            If pardtMesFinal = 4 Then
                bytQuadrimestre = 1
            ElseIf pardtMesFinal = 8 Then
                bytQuadrimestre = 2
            Else
                bytQuadrimestre = 3
            End If
        Else
            If pardtMesFinal = 6 Then
                bytQuadrimestre = 4
            Else
                bytQuadrimestre = 5
            End If
        End If

        ' Only the two table containers given here are shaped and passed on; the output container
        ' below gets its own layout.
        subInicializaContainers(blnImprimeSemestral, clsGarantiasConcedidasAnexo03, rclContraGarantiasConcedidasAnexo03, clsDivergenciaRCL)

        'Zera valores existentes
        rclGarantiasConcedidasAnexo03 = New SULibrary.clsContainer()

        ' The output uses fixed names vlSaldoExerc1..3, so the recordset has the same columns in
        ' both modes.
        rclGarantiasConcedidasAnexo03.AddField("Linha", SULibrary.enuContainerDataType.enuCDTString)
        rclGarantiasConcedidasAnexo03.AddField("vlSaldoExercAnterior", SULibrary.enuContainerDataType.enuCDTCurrency)
        rclGarantiasConcedidasAnexo03.AddField("vlSaldoExerc1", SULibrary.enuContainerDataType.enuCDTCurrency)
        rclGarantiasConcedidasAnexo03.AddField("vlSaldoExerc2", SULibrary.enuContainerDataType.enuCDTCurrency)
        rclGarantiasConcedidasAnexo03.AddField("vlSaldoExerc3", SULibrary.enuContainerDataType.enuCDTCurrency)
        rclGarantiasConcedidasAnexo03.AddField("Descricao", SULibrary.enuContainerDataType.enuCDTString)

        ' Set before the GerarRelatorio call; ObterValoresAnexo sets the same field from its
        ' parameter instead.
        glfValoresRCLPadrao = True

        GerarRelatorio(pardtMesInicial, pardtMesFinal, blnImprimeSemestral, -1, bytQuadrimestre, False, 540, False, clsGarantiasConcedidasAnexo03, rclContraGarantiasConcedidasAnexo03, 0, 0, "", "", "", True, clsDivergenciaRCL)

        'Garantias concedidas
        clsGarantiasConcedidasAnexo03.MoveFirst()
        ' Rows with an empty nrLinha are skipped, so only numbered report lines reach the output.
        Do While Not clsGarantiasConcedidasAnexo03.EOF
            'Preenchendo os valores do quadro de Garantias Concedidas
            If clsGarantiasConcedidasAnexo03.FieldByName("nrLinha").AsString <> "" Then
                rclGarantiasConcedidasAnexo03.Insert()
                rclGarantiasConcedidasAnexo03.FieldByName("Linha").AsInteger = clsGarantiasConcedidasAnexo03.FieldByName("nrLinha").AsInteger
                rclGarantiasConcedidasAnexo03.FieldByName("Descricao").AsString = clsGarantiasConcedidasAnexo03.FieldByName("dsLinha").AsString
                rclGarantiasConcedidasAnexo03.FieldByName("vlSaldoExercAnterior").AsCurrency = clsGarantiasConcedidasAnexo03.FieldByName("vlSaldoAnterior").AsCurrency
                ' The source column names depend on the mode chosen above, matching the layout
                ' built by subInicializaContainers. In semestral mode the third output column is
                ' filled with zero.
                If blnImprimeSemestral Then
                    rclGarantiasConcedidasAnexo03.FieldByName("vlSaldoExerc1").AsCurrency = clsGarantiasConcedidasAnexo03.FieldByName("vlSaldoAte1Sem").AsCurrency
                    rclGarantiasConcedidasAnexo03.FieldByName("vlSaldoExerc2").AsCurrency = clsGarantiasConcedidasAnexo03.FieldByName("vlSaldoAte2Sem").AsCurrency
                    rclGarantiasConcedidasAnexo03.FieldByName("vlSaldoExerc3").AsCurrency = 0
                Else
                    rclGarantiasConcedidasAnexo03.FieldByName("vlSaldoExerc1").AsCurrency = clsGarantiasConcedidasAnexo03.FieldByName("vlSaldoAte1Quad").AsCurrency
                    rclGarantiasConcedidasAnexo03.FieldByName("vlSaldoExerc2").AsCurrency = clsGarantiasConcedidasAnexo03.FieldByName("vlSaldoAte2Quad").AsCurrency
                    rclGarantiasConcedidasAnexo03.FieldByName("vlSaldoExerc3").AsCurrency = clsGarantiasConcedidasAnexo03.FieldByName("vlSaldoAte3Quad").AsCurrency
                End If
            End If
            clsGarantiasConcedidasAnexo03.MoveNext()
        Loop
        'Contra-Garantias Concedidas
        rclContraGarantiasConcedidasAnexo03.MoveFirst()
        ' Counter-guarantee rows are appended to the same output after all guarantee rows, using
        ' the same copy rules.
        Do While Not rclContraGarantiasConcedidasAnexo03.EOF
            If rclContraGarantiasConcedidasAnexo03.FieldByName("nrLinha").AsString <> "" Then
                rclGarantiasConcedidasAnexo03.Insert()
                rclGarantiasConcedidasAnexo03.FieldByName("Linha").AsInteger = rclContraGarantiasConcedidasAnexo03.FieldByName("nrLinha").AsInteger
                rclGarantiasConcedidasAnexo03.FieldByName("Descricao").AsString = rclContraGarantiasConcedidasAnexo03.FieldByName("dsLinha").AsString
                rclGarantiasConcedidasAnexo03.FieldByName("vlSaldoExercAnterior").AsCurrency = rclContraGarantiasConcedidasAnexo03.FieldByName("vlSaldoAnterior").AsCurrency
                If blnImprimeSemestral Then
                    rclGarantiasConcedidasAnexo03.FieldByName("vlSaldoExerc1").AsCurrency = rclContraGarantiasConcedidasAnexo03.FieldByName("vlSaldoAte1Sem").AsCurrency
                    rclGarantiasConcedidasAnexo03.FieldByName("vlSaldoExerc2").AsCurrency = rclContraGarantiasConcedidasAnexo03.FieldByName("vlSaldoAte2Sem").AsCurrency
                    rclGarantiasConcedidasAnexo03.FieldByName("vlSaldoExerc3").AsCurrency = 0
                Else
                    rclGarantiasConcedidasAnexo03.FieldByName("vlSaldoExerc1").AsCurrency = rclContraGarantiasConcedidasAnexo03.FieldByName("vlSaldoAte1Quad").AsCurrency
                    rclGarantiasConcedidasAnexo03.FieldByName("vlSaldoExerc2").AsCurrency = rclContraGarantiasConcedidasAnexo03.FieldByName("vlSaldoAte2Quad").AsCurrency
                    rclGarantiasConcedidasAnexo03.FieldByName("vlSaldoExerc3").AsCurrency = rclContraGarantiasConcedidasAnexo03.FieldByName("vlSaldoAte3Quad").AsCurrency
                End If
            End If
            rclContraGarantiasConcedidasAnexo03.MoveNext()
        Loop

        'Converte o SULibrary.clsContainer para o RecordSet
        funMontaContainerIA = (New clsContainerToADORecordSet).Convert(rclGarantiasConcedidasAnexo03, False)

    End Function

    Private Sub CarregarSaldosContabeis(ByVal pardtMesFinal As Short, ByVal parImprimiremMilhares As Boolean, ByVal parImprimeSemestral As Boolean)
        Dim arrDadosSaldo() As String
        Dim cdCategoria As String
        Dim cdOrigem As String
        Dim cdEspecie As String
        Dim cdRecursoEntidade As String
        Dim cdNatureza As String
        Dim cdNivelDetalhamento As String
        Dim cdAnexoLinhaRGF As String
        Dim lngLinhaRelatorio As Short
        Dim strLinhaParaSeparar() As String

        Dim srvSaldoContaContabil As New SaldoContaContabilServico
        Dim rclSaldos As SULibrary.clsContainer
        Dim blnTotalizacao As Boolean
        Dim objValoresRelatorio As glfValoresRelatorio
        Dim objNovoValorRelatorio As glfValoresRelatorio
        Dim decValorDivisao As Decimal

        ' The divisor is 1000 when printing in thousands, so a balance of 1,234,567.00 is added as
        ' 1,234.567.
        decValorDivisao = 1
        If parImprimiremMilhares Then
            decValorDivisao = 1000
        End If

        rclSaldos = srvSaldoContaContabil.ObterSaldosporPeriodoLRF(glbExercicio, "9999", pardtMesFinal, " dbo.funRetornaNivel(cdNivelContabil,1) = 8 ")

        ' Each balance row is visited once. lngLinhaRelatorio starts at 0, so accounts that match
        ' no rule are skipped.
        Do While Not rclSaldos.EOF

            'cdCategoria
            arrDadosSaldo = rclSaldos.FieldByName("cdNivelContabil").AsString.Split(New Char() {"."c})
            ' The code is split on dots and its first seven segments are read by position. A code
            ' with fewer segments raises IndexOutOfRangeException.
            cdCategoria = arrDadosSaldo(0)
            cdOrigem = arrDadosSaldo(1)
            cdEspecie = arrDadosSaldo(2)
            cdRecursoEntidade = arrDadosSaldo(3)
            cdNatureza = arrDadosSaldo(4)
            cdNivelDetalhamento = arrDadosSaldo(5)
            cdAnexoLinhaRGF = arrDadosSaldo(6)

            lngLinhaRelatorio = 0

            If cdCategoria = "8" AndAlso cdOrigem = "1" Then
                If cdEspecie = "2" AndAlso cdRecursoEntidade = "1" And cdNatureza = "5" Then
                    'Projeção
                    strLinhaParaSeparar = New String() {"01", "04", "07", "10", "13", "16", "19"}
                    ' Detail 02 and detail 01 exclude each other, so at most one of the two lines
                    ' is assigned per account.
                    If cdNivelDetalhamento = "02" AndAlso strLinhaParaSeparar.Where(Function(x) x = cdAnexoLinhaRGF).Count() > 0 Then
                        lngLinhaRelatorio = 30
                    End If
                    strLinhaParaSeparar = New String() {"01", "04", "07", "10", "13", "16", "19", "22"}
                    If cdNivelDetalhamento = "01" AndAlso strLinhaParaSeparar.Where(Function(x) x = cdAnexoLinhaRGF).Count() > 0 Then
                        lngLinhaRelatorio = 40
                    End If

                ElseIf cdEspecie = "1" AndAlso cdRecursoEntidade = "1" And cdNatureza = "5" Then
                    'Quadro de contra garantias sobre Principais Dívidas
                    strLinhaParaSeparar = New String() {"01", "03", "05", "98"}
                    ' For the counter-guarantee accounts, detail 04 goes to 220 and detail 03 goes
                    ' to 230, both for line codes 01, 03, 05 and 98.
                    If cdNivelDetalhamento = "04" AndAlso strLinhaParaSeparar.Where(Function(x) x = cdAnexoLinhaRGF).Count() > 0 Then
                        lngLinhaRelatorio = 220
                    End If
                    strLinhaParaSeparar = New String() {"01", "03", "05", "98"}
                    If cdNivelDetalhamento = "03" AndAlso strLinhaParaSeparar.Where(Function(x) x = cdAnexoLinhaRGF).Count() > 0 Then
                        lngLinhaRelatorio = 230
                    End If

                End If
            End If

            ' A new key starts with all amounts at zero, because only cdLinhaRelatorio of
            ' objNovoValorRelatorio is ever set.
            If lngLinhaRelatorio <> 0 Then
                If Not glfTotaisRelatorio.ContainsKey(lngLinhaRelatorio) Then
                    objNovoValorRelatorio.cdLinhaRelatorio = lngLinhaRelatorio
                    glfTotaisRelatorio.Add(lngLinhaRelatorio, objNovoValorRelatorio)
                End If

                ' This is a copy of the stored structure; the additions below change only this
                ' local until it is written back.
                objValoresRelatorio = glfTotaisRelatorio.Item(lngLinhaRelatorio)
                objValoresRelatorio.VlSaldoAnterior += rclSaldos.FieldByName("VlSaldoAnterior").AsCurrency / decValorDivisao
                ' A later period is added only when the range reaches it. Month 8 adds
                ' quadrimesters 1 and 2 but not 3, and month 6 adds only the first semester.
                If parImprimeSemestral Then
                    objValoresRelatorio.vlSemestre1 += rclSaldos.FieldByName("vlSemestre1").AsCurrency / decValorDivisao
                    If pardtMesFinal > 6 Then
                        objValoresRelatorio.vlSemestre2 += rclSaldos.FieldByName("vlSemestre1").AsCurrency / decValorDivisao
                    End If
                Else
                    objValoresRelatorio.vlQuadrimestre1 += rclSaldos.FieldByName("vlQuadrimestre1").AsCurrency / decValorDivisao
                    If pardtMesFinal > 4 Then
                        objValoresRelatorio.vlQuadrimestre2 += rclSaldos.FieldByName("vlQuadrimestre2").AsCurrency / decValorDivisao
                    End If
                    If pardtMesFinal > 8 Then
                        objValoresRelatorio.vlQuadrimestre3 += rclSaldos.FieldByName("vlQuadrimestre3").AsCurrency / decValorDivisao
                    End If
                End If

                ' Writes the updated copy back into the dictionary; without this step the sums
                ' would be lost.
                glfTotaisRelatorio.Item(lngLinhaRelatorio) = objValoresRelatorio
            End If
            rclSaldos.MoveNext()

        Loop

    End Sub

    ''' <summary>
    ''' Returns the guarantees as a percentage of RCL, or 0 when RCL is zero, since Decimal division
    ''' by zero would throw. For example, 123,456 over 1,000,000 gives 12.3456, which is then passed
    ''' to funArredondarPerc with 2 as its precision argument.
    ''' </summary>
    Private Function funCalculPercSobreRCL(ByVal parValorGarantias As Decimal, ByVal parValorRCL As Decimal) As Decimal
        'Calculando o Valor da RCL e sua Percentagem
        funCalculPercSobreRCL = 0
        If parValorRCL <> 0 Then
            funCalculPercSobreRCL = funArredondarPerc(Convert.ToDouble(parValorGarantias / parValorRCL * 100), 2)
        End If
    End Function

    ''' <summary>
    ''' Generates the annex for the given range and UG, then copies two figures for the range's last
    ''' period into glfVlTotaVGarantias and glfVlPercGarantiasSobreRCL. The results are those
    ''' fields; the function always returns True.
    ''' </summary>
    Public Function ObterValoresAnexo(ByVal pardtMesInicial As Short, ByVal pardtMesFinal As Short, ByVal parUGRPPS As String, ByVal parValorRCLPadrao As Boolean) As Boolean

        Dim rclDivergenciaRCL As New SULibrary.clsContainer
        Dim clsGarantiasConcedidasAnexo03 As New SULibrary.clsContainer
        Dim rclContraGarantiasConcedidasAnexo03 As New SULibrary.clsContainer
        Dim blnImprimeSemestral As Boolean
        Dim bytQuadrimestre As Short
        Dim lngLinhaCalculo As Integer
        Dim dblTotalV As Decimal

        ' The mode and period code follow the same rules as in funMontaContainerIA, e.g. 9..12
        ' gives quadrimester code 3.
        blnImprimeSemestral = False
        If (pardtMesFinal - pardtMesInicial) = 5 And (pardtMesFinal = 6 Or pardtMesFinal = 12) Then
            blnImprimeSemestral = True
        End If

        If (pardtMesFinal - pardtMesInicial) = 3 Then
            If pardtMesFinal = 4 Then
                bytQuadrimestre = 1
            ElseIf pardtMesFinal = 8 Then
                bytQuadrimestre = 2
            Else
                bytQuadrimestre = 3
            End If
        Else
            If pardtMesFinal = 6 Then
                bytQuadrimestre = 4
            Else
                bytQuadrimestre = 5
            End If
        End If

        ' The caller's choice of RCL source is stored in the shared field before GerarRelatorio
        ' runs.
        glfValoresRCLPadrao = parValorRCLPadrao

        subInicializaContainers(blnImprimeSemestral, clsGarantiasConcedidasAnexo03, rclContraGarantiasConcedidasAnexo03, rclDivergenciaRCL)

        'Gerando o relatório para imprimir as colunas do relatório e retornando os valores do RCL calculado
        GerarRelatorio(pardtMesInicial, pardtMesFinal, blnImprimeSemestral, parUGRPPS, bytQuadrimestre, False, 540, False, clsGarantiasConcedidasAnexo03, rclContraGarantiasConcedidasAnexo03, 0, 0, "", "", "", True, rclDivergenciaRCL)
        ' Select Case True runs the branch only when Locate finds a row with idRegistro "75". If
        ' no such row exists, glfVlTotaVGarantias keeps its previous value.
        Select Case True
            Case clsGarantiasConcedidasAnexo03.Locate("idRegistro", cLinhaTotalV)
                ' Reads the cumulative column for the range's last period; for example, code 2
                ' reads vlSaldoAte2Quad and code 5 reads vlSaldoAte2Sem.
                Select Case bytQuadrimestre
                    Case 1
                        glfVlTotaVGarantias = clsGarantiasConcedidasAnexo03.FieldByName("vlSaldoAte1Quad").AsCurrency
                    Case 2
                        glfVlTotaVGarantias = clsGarantiasConcedidasAnexo03.FieldByName("vlSaldoAte2Quad").AsCurrency
                    Case 3
                        glfVlTotaVGarantias = clsGarantiasConcedidasAnexo03.FieldByName("vlSaldoAte3Quad").AsCurrency
                    Case 4
                        glfVlTotaVGarantias = clsGarantiasConcedidasAnexo03.FieldByName("vlSaldoAte1Sem").AsCurrency
                    Case 5
                        glfVlTotaVGarantias = clsGarantiasConcedidasAnexo03.FieldByName("vlSaldoAte2Sem").AsCurrency
                End Select
        End Select

        Select Case True
            ' Does the same lookup for the "110" row, reading the percentage through AsCurrency.
            ' glfVlPercGarantiasSobreRCL is likewise left unchanged when the row is absent.
            Case clsGarantiasConcedidasAnexo03.Locate("idRegistro", cLinhaPercTotalVSobreRCL)
                Select Case bytQuadrimestre
                    Case 1
                        glfVlPercGarantiasSobreRCL = clsGarantiasConcedidasAnexo03.FieldByName("vlSaldoAte1Quad").AsCurrency
                    Case 2
                        glfVlPercGarantiasSobreRCL = clsGarantiasConcedidasAnexo03.FieldByName("vlSaldoAte2Quad").AsCurrency
                    Case 3
                        glfVlPercGarantiasSobreRCL = clsGarantiasConcedidasAnexo03.FieldByName("vlSaldoAte3Quad").AsCurrency
                    Case 4
                        glfVlPercGarantiasSobreRCL = clsGarantiasConcedidasAnexo03.FieldByName("vlSaldoAte1Sem").AsCurrency
                    Case 5
                        glfVlPercGarantiasSobreRCL = clsGarantiasConcedidasAnexo03.FieldByName("vlSaldoAte2Sem").AsCurrency
                End Select
        End Select

        Return True


    End Function

End Class
