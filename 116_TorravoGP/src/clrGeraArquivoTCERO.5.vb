' Builds the SubsidioVereadores XML file from payroll records, and provides helper lookups that
' read the PELDEVEX tables. FunGeraSubisidiosVereadores loads the configured verbas into
' glfArrayVerbas and selects employees. For each employee it queries the year-to-date
' FICHAFINANCEIRA rows and writes one element per month and matricula, holding monthly,
' extraordinary and total sums. The rows are looked up in the verba table through
' funRetornaIndiceVerba. Situacao, FrequenciaCargaHoraria and FunCalculoDiarias each open the
' shared snpWk recordset and close it once read, so none of them can run while another reader
' holds snpWk; the last two also add into class-level glf fields.
Imports System.Xml
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrGeraArquivoTCERO
    Inherits SUControlador

    ''' <summary>
    ''' Runs the whole export for the period in mskPeriodo and the entity in mskCdEntidade, and
    ''' saves to the path in mskNomeArquivoPessaolXML.Text. Control goes from loading verbas, to
    ''' selecting employees, to querying each employee's payroll rows and grouping them into XML
    ''' elements. The early exit taken when no verbas exist goes through the FINAL label, as does
    ''' the normal end, and FINAL restores the mouse pointer and hides the notice panel and cancel
    ''' button.
    ''' </summary>
    Public Sub FunGeraSubisidiosVereadores()

        Dim elmSubsidiosVereadores, elmSubsidioVereador As XmlElement
        Dim snpBaseProcesso As DAORecordset

        ' Running sums for the element that is open. They are zeroed when an element opens and
        ' again after its totals are written, so amounts never carry into the next month or
        ' employee.
        Dim dblMensal As Decimal
        Dim dblExtraordinario As Decimal
        Dim dblTotal As Decimal

        ' On desktop the output path is forced to SubsidioVereadores.xml in the folder chosen in
        ' Dir1; elsewhere the text already in mskNomeArquivoPessaolXML is used.
        If supAmbienteDesktop() Then
            mskNomeArquivoPessaolXML.Text = Dir1.Path & "\SubsidioVereadores.xml"
        End If

        Dim sSQL As String
        Dim clsXML As New clsXML

        Dim tabWork As String = ""
        'Definir Periodo
        Dim dtPerini As Date
        ' dtPerini is the last day of the chosen month, built from day 01 plus the masked
        ' month/year text. periodoInicio below is January 1 of the same year, so the payroll query
        ' covers the year to date: a period in month 04 spans months 01 through 04.
        dtPerini = RetornaUltimoDiaMes(CDate("01/" & mskPeriodo.FormattedText))

        Dim periodoInicio As Date
        periodoInicio = CDate("01/01/" & Year(dtPerini))

        Dim codigoEntidade As String
        codigoEntidade = mskCdEntidade.Text

        ' Stays False until the first payroll row is read; it decides whether a file is saved or
        ' the no-data message is shown.
        Dim criouDocumento As Boolean
        criouDocumento = False

        If supAmbienteDesktop() Then
            pnlAviso.Caption = "Aguarde...Gerando Arquivo SubsidioVereadores.xml "
            pnlAviso.Visible = True
        End If
        cmdCancelaProcesso.Visible = True

        ' glfCancela is cleared here and polled by both loops, and the DoEvents6 calls let a click
        ' on the cancel button be processed during the run. On cancel, whatever was built so far
        ' is still saved if the document exists.
        glfCancela = False
        supVoltaCampo(cmdCancelaProcesso)

        VB6Methods.DoEvents6()

        ' The array starts with one empty slot. Each verba row grows it by one and fills the slot
        ' before the new last one, so the last element always stays empty and later loops stop at
        ' UBound - 1. With three verbas, UBound ends at 3 and indices 0 to 2 hold data.
        ReDim glfArrayVerbas(0)
        BuscaDados()

        ' TpCategoria comes through a LEFT JOIN, so a configured verba with no VERBA row still
        ' loads, with a null category.
        sSQL = "SELECT IVE.*, VE.TpCategoria" & vbNewLine _
             & "                FROM InstalacaoVerbasTCEXML IVE" & vbNewLine _
             & "                LEFT JOIN VERBA VE ON IVE.CdVerba = VE.CdVerba" & vbNewLine _
             & "                ORDER BY IVE.cdVerba"

        If supCreateRecordset(sSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSBDOPdW, glbPlataforma, snpWk) Then
            ' With no configured verbas there is nothing to filter on, so the method jumps
            ' straight to cleanup.
            If snpWk.RecordCount = 0 Then
                supSMsgBox("Não existe nenhuma verba parametrizada!", vbExclamation)
                GoTo FINAL
            End If

            Do While Not snpWk.EOF
                ReDim Preserve glfArrayVerbas(UBound(glfArrayVerbas) + 1)
                ' campo1 to campo4 hold cdVerba, inOperacao, tpVerba and TpCategoria. The grouping
                ' code reads campo3 as the verba type and passes campo2 and campo4 on to
                ' CalculaValor.
                glfArrayVerbas(UBound(glfArrayVerbas) - 1).campo1 = snpWk("cdVerba").Value
                glfArrayVerbas(UBound(glfArrayVerbas) - 1).campo2 = snpWk("inOperacao").Value
                glfArrayVerbas(UBound(glfArrayVerbas) - 1).campo3 = snpWk("tpVerba").Value
                glfArrayVerbas(UBound(glfArrayVerbas) - 1).campo4 = snpWk("TpCategoria").Value
                snpWk.MoveNext()
            Loop

            snpWk.Close()

            'Buscando organograma Principal
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()

            ' By default the employee filter reads Funcionario directly. A temporary work table is
            ' built instead when the month of dtAte differs from glbDtRef, or when inCedencia or
            ' inFuncao is set; its name is Work plus the Timer seconds formatted to six digits.
            ' The query is then rewritten to read that table, and the table is dropped after the
            ' employee loop.
            tabWork = "Funcionario"

            If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                tabWork = "Work" & Format(DateAndTime.Timer, "000000")
                subTabWorkFuncionarioCriacao(tabWork, dadosSelecaoFuncionario, False, False, False)
            End If

            sSQL = "SELECT Funcionario.*, Pessoa.NMFuncionario, Pessoa.NrCPF, Cargo.DsCargo "
            sSQL = sSQL + " FROM Funcionario, Pessoa, Cargo Where Funcionario.CdPessoa = Pessoa.CdPessoa and Funcionario.CdCargo = Cargo.CdCargo "
            ' Employees dismissed in a year before the period's year are left out; those with no
            ' rescission date, or dismissed in that year or later, stay in.
            sSQL = sSQL + " AND (dtRescisao is null or Year(dtRescisao) >= " & Year(dtPerini) & ") "

            sSQL += funSQLSelecao(tabWork, dadosSelecaoFuncionario)

            ' Ordering by name and then admission date sets the order of the elements in the file.
            sSQL = sSQL + " ORDER BY Pessoa.NMFuncionario, Funcionario.dtAdmissao "

            If tabWork <> "Funcionario" Then
                sSQL = subTabWorkFuncionarioSubstituicao(tabWork, sSQL)
            End If

            If supCreateRecordset(sSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSBDOPdW, glbPlataforma, snpFuncionario) Then
                If snpFuncionario.EOF Then
                    supSMsgBox("Não Existem Dados para Impressão", vbExclamation)
                Else
                    Dim sIdVerbas As String
                    ' Builds the SQL IN list from the non-blank verba codes. The trailing comma is
                    ' removed by dropping the last character, so codes 10 and 25 give "(10,25,"
                    ' and then "(10,25)".
                    sIdVerbas = "("
                    Dim I As Short


                    For I = 0 To UBound(glfArrayVerbas) - 1
                        If Trim(glfArrayVerbas(I).campo1) <> "" Then
                            sIdVerbas = sIdVerbas & glfArrayVerbas(I).campo1 & ","
                        End If
                    Next
                    sIdVerbas = Mid(sIdVerbas, 1, Len(sIdVerbas) - 1)
                    sIdVerbas = sIdVerbas & ")"

                    VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

                    ' Each pass handles one employee contract; cdMatricula and Sqcontrato of the
                    ' current employee row restrict the payroll query.
                    Do While Not snpFuncionario.EOF And Not glfCancela
                        'Trazendo os contrachequê do funcionario
                        sSQL = " SELECT YEAR(FIC.dtCompetencia) Ano,"
                        sSQL += " MONTH(FIC.dtCompetencia) Mes,"
                        sSQL += " FIC.cdMatricula ,"
                        sSQL += " FIC.cdVerba ,"
                        sSQL += " FIC.VlMensal, "
                        sSQL += " FIC.VlIntegral, "
                        sSQL += " FIC.InRetificacao"
                        sSQL += " FROM FICHAFINANCEIRA FIC"
                        sSQL += " LEFT JOIN FUNCIONARIO FUN ON FUN.cdMatricula = FIC.cdMatricula"
                        sSQL += " LEFT JOIN CARGO CAR ON CAR.CdCargo = FUN.CDCARGO"
                        sSQL += " WHERE (FIC.cdVerba IN " & sIdVerbas & ")"
                        ' Both bounds are written month-first between # delimiters, so day and
                        ' month are read in that fixed order whatever the UI date format is.
                        sSQL += " AND ( FIC.dtCompetencia Between #" + VB6Methods.Format6(periodoInicio, "mm/dd/yyyy", 0, 0) + "# AND #" + VB6Methods.Format6(dtPerini, "mm/dd/yyyy", 0, 0) + "#)"
                        sSQL += " AND (CAR.cdCboCargo = " & 20 & ")"
                        sSQL += " AND (CAR.cdGrupoCboCargo = " & 1111 & ")"
                        sSQL += " AND (FIC.cdMatricula = " & snpFuncionario("cdMatricula").Value & ")"
                        sSQL += " And (FIC.sqContrato = " & snpFuncionario("Sqcontrato").Value & ")"
                        sSQL += " GROUP BY YEAR(FIC.dtCompetencia),"
                        sSQL += " MONTH(FIC.dtCompetencia),"
                        sSQL += " FIC.cdMatricula,"
                        sSQL += " FIC.cdVerba,"
                        sSQL += " FIC.VlMensal, "
                        sSQL += " FIC.VlIntegral, "
                        sSQL += " FIC.InRetificacao "

                        If supCreateRecordset(sSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSBDOPdW, glbPlataforma, snpBaseProcesso) Then
                            ' The comparison values restart for each employee at a sentinel date
                            ' and matricula 0, so the first payroll row of every employee opens a
                            ' new element.
                            Dim dataComparaPeriodo As Date = #1/1/1900#
                            Dim matriculaComparaPeriodo As Integer = 0
                            Dim dataContraChegue As Date

                            If supAmbienteDesktop() Then
                                pnlAviso.Caption = "Aguarde Verificando Funcionários..." & snpFuncionario("cdMatricula").Value
                            End If
                            Do While Not snpBaseProcesso.EOF And Not glfCancela
                                VB6Methods.DoEvents6()
                                ' The row's month and year become the last day of that month,
                                ' which is the key deciding whether the row joins the current
                                ' element.
                                dataContraChegue = RetornaUltimoDiaMes(CDate("01/" & snpBaseProcesso("mes").Value & "/" & snpBaseProcesso("Ano").Value))
                                ' The document, its ISO-8859-1 declaration and the
                                ' SubsidioVereadores root are created on the first payroll row
                                ' found, so a run where no employee has rows never creates a file.
                                If criouDocumento = False Then
                                    'inicializar o processo de gerar xml
                                    clsXML.CriaDocumento()
                                    clsXML.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1""")
                                    elmSubsidiosVereadores = clsXML.CriaElemento("SubsidioVereadores", Nothing, Nothing)

                                    criouDocumento = True
                                End If

                                ' A new ElemSubsidioVereadores element opens whenever the month or
                                ' matricula differs from the previous row. Its header children are
                                ' written now, and the sums are added when the group closes.
                                If dataContraChegue <> dataComparaPeriodo Or snpBaseProcesso("cdMatricula").Value <> matriculaComparaPeriodo Then

                                    elmSubsidioVereador = clsXML.CriaElemento("ElemSubsidioVereadores", VB6VariantMethods.Empty6, elmSubsidiosVereadores)

                                    clsXML.CriaElemento("subCodigoEntidade", codigoEntidade, elmSubsidioVereador)

                                    ' subMesAnoMovimento is always the period's month end
                                    ' dtPerini, while subMesAnoReferencia is the month of the
                                    ' payroll rows, so one file carries every month from January
                                    ' up to the period.
                                    clsXML.CriaElemento("subMesAnoMovimento", VB6Methods.Format6(dtPerini, "YYYY-MM-DD", 0, 0), elmSubsidioVereador)


                                    clsXML.CriaElemento("subMesAnoReferencia", VB6Methods.Format6(dataContraChegue, "YYYY-MM-DD", 0, 0), elmSubsidioVereador)


                                    clsXML.CriaElemento("subNomeVereador", snpFuncionario("nmFuncionario").Value, elmSubsidioVereador)

                                    ' The eleven-zero format pads the CPF with leading zeros to
                                    ' eleven digits.
                                    clsXML.CriaElemento("subCPF", VB6Methods.Format6(snpFuncionario("nrCPF").Value, "00000000000", 0, 0), elmSubsidioVereador)

                                    'Atribuir valores iniciais para as variaveis de soma
                                    dblMensal = 0
                                    dblExtraordinario = 0
                                    dblTotal = 0

                                End If

                                'Guardar data de comparação para o valor imediatamente anterior
                                dataComparaPeriodo = dataContraChegue
                                matriculaComparaPeriodo = snpBaseProcesso("cdMatricula").Value

                                ' The verba's slot in glfArrayVerbas is looked up so that its
                                ' type, operation and category flags travel with the row's value.
                                Dim indiceVerba As Short = funRetornaIndiceVerba(snpBaseProcesso("cdVerba").Value)

                                'Verificar se é category = 1 ou seja Mensal
                                If glfArrayVerbas(indiceVerba).campo3 = "1" Then
                                    CalculaValor(glfArrayVerbas(indiceVerba).campo3, glfArrayVerbas(indiceVerba).campo2, _
                                                 snpBaseProcesso("vlMensal").Value, snpBaseProcesso("inRetificacao").Value, glfArrayVerbas(indiceVerba).campo4, glfArrayVerbas(indiceVerba).campo3, _
                                                 dblMensal, dblExtraordinario)

                                Else
                                    CalculaValor(glfArrayVerbas(indiceVerba).campo3, glfArrayVerbas(indiceVerba).campo2, _
                                                snpBaseProcesso("vlMensal").Value, snpBaseProcesso("inRetificacao").Value, glfArrayVerbas(indiceVerba).campo4, glfArrayVerbas(indiceVerba).campo3, _
                                                dblExtraordinario, dblMensal)
                                End If

                                ' The recordset is advanced and the next row is peeked at before
                                ' the loop test, so a group's totals are written by its own last
                                ' row rather than by the first row of the next group.
                                snpBaseProcesso.MoveNext()

                                If Not snpBaseProcesso.EOF Then
                                    dataContraChegue = RetornaUltimoDiaMes(CDate("01/" & snpBaseProcesso("mes").Value & "/" & snpBaseProcesso("Ano").Value))


                                    ' When the next row starts another month or matricula, the
                                    ' open element is closed with subMensal, subExtraordinario and
                                    ' subTotal. For rows month 1 verba A, month 1 verba B and
                                    ' month 2 verba A, this gives two elements: the first gets its
                                    ' totals after the second row, the second after the third.
                                    If dataContraChegue <> dataComparaPeriodo Or snpBaseProcesso("cdMatricula").Value <> matriculaComparaPeriodo Then

                                        'Obter total
                                        dblTotal = dblMensal + dblExtraordinario

                                        clsXML.CriaElemento("subMensal", GetValorMoeda(dblMensal), elmSubsidioVereador)

                                        clsXML.CriaElemento("subExtraordinario", GetValorMoeda(dblExtraordinario), elmSubsidioVereador)

                                        clsXML.CriaElemento("subTotal", GetValorMoeda(dblTotal), elmSubsidioVereador)

                                        'Atribuir valores iniciais para as variaveis de soma
                                        dblMensal = 0
                                        dblExtraordinario = 0
                                        dblTotal = 0


                                    End If

                                Else

                                    'Obter total
                                    dblTotal = dblMensal + dblExtraordinario
                                    ' At the end of the rows the open element is closed the same
                                    ' way, so every element of the employee ends with the three
                                    ' sum children.
                                    clsXML.CriaElemento("subMensal", GetValorMoeda(dblMensal), elmSubsidioVereador)

                                    clsXML.CriaElemento("subExtraordinario", GetValorMoeda(dblExtraordinario), elmSubsidioVereador)

                                    clsXML.CriaElemento("subTotal", GetValorMoeda(dblTotal), elmSubsidioVereador)

                                    'Atribuir valores iniciais para as variaveis de soma
                                    dblMensal = 0
                                    dblExtraordinario = 0
                                    dblTotal = 0

                                End If

                            Loop 'snpBaseProcesso
                        End If
                        ' The employee cursor advances even when the payroll query fails, so the
                        ' loop continues with the next contract.
                        snpFuncionario.MoveNext()
                    Loop 'Funcionario 
                    'KILL PARA DELETAR A TABELA WORK

                    If tabWork <> "Funcionario" Then subTabWorkFuncionarioDelecao(tabWork)

                    ' A file is saved only when a document was created, and the document is
                    ' released after saving.
                    If criouDocumento Then
                        clsXML.SalvaDocumento(mskNomeArquivoPessaolXML.Text)
                        clsXML.DestroiDocumento()
                        clsXML = Nothing
                        supSMsgBox("Arquivo SubsidioVereadores.xml gerado com sucesso!", vbInformation)
                    Else
                        supSMsgBox("Não Existem Dados para Impressão", vbExclamation)
                    End If

                End If
            End If
        End If

' Cleanup is reached both by normal completion and by the GoTo taken when no verbas exist.
FINAL:
        VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        If supAmbienteDesktop() Then
            pnlAviso.Visible = False
        End If

        cmdCancelaProcesso.Visible = False

    End Sub

    ''' <summary>
    ''' Maps a GP situation code to the PELDEVEX code through PELDEVEXDeParaSituacao, returning 0 when the
    ''' query fails or no row matches. It reuses the shared snpWk, so it cannot run while snpWk is
    ''' open for another read.
    ''' </summary>
    Private Function Situacao(ByVal Parcdsituacao As Object) As Short

        Dim sSQL As String


        sSQL = "SELECT *" & vbNewLine _
             & "                FROM PELDEVEXDeParaSituacao" & vbNewLine _
             & "                WHERE CdSituacaoGP = " & Parcdsituacao

        ' The situation code is joined into the WHERE clause as it is, so it must be a value that
        ' forms valid SQL there.
        If supCreateRecordset(sSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSBDOPdW, glbPlataforma, snpWk) = False Then
            Situacao = 0
            Exit Function
        End If

        ' RecordCount is used as a Boolean here: any nonzero count reads cdSituacaoPELDEVEX from
        ' the row the recordset sits on after opening.
        If snpWk.RecordCount Then
            Situacao = snpWk("cdSituacaoPELDEVEX").Value
        End If

        snpWk.Close()

    End Function

    ''' <summary>
    ''' Returns "02" when the month has any PELDEVEXFrequenciaCarga verba for this contract, and "01"
    ''' otherwise or when the query fails. The plantão fields are zeroed only on failure; on success
    ''' they are added to, so they carry over between calls unless reset elsewhere.
    ''' </summary>
    Private Function FrequenciaCargaHoraria(ByVal parcdMatricula As Object, ByVal parsqContrato As Object, ByVal ParMes As Object, ByVal ParAno As Object) As String

        Dim sSQL As String

        ' Joins PELDEVEXFrequenciaCarga to the payroll rows of one contract, matched on verba and
        ' on the month and year of dtcompetencia. String.Format places the arguments into the
        ' text.
        sSQL = String.Format("SELECT PELDEVEXFrequenciaCarga.CdVerba, PELDEVEXFrequenciaCarga.Invalor,PELDEVEXFrequenciaCarga.qtHorasPlantao, FICHAFINANCEIRA.vlComplemento, FICHAFINANCEIRA.vlMensal" & vbNewLine _
                           & "                    FROM PELDEVEXFrequenciaCarga, FichaFinanceira" & vbNewLine _
                           & "                    WHERE PELDEVEXFrequenciaCarga.CdVerba = FICHAFINANCEIRA.cdVerba" & vbNewLine _
                           & "                        AND FICHAFINANCEIRA.cdMatricula = {0}" & vbNewLine _
                           & "                        AND FICHAFINANCEIRA.sqcontrato = {1}" & vbNewLine _
                           & "                        AND MONTH(FICHAFINANCEIRA.dtcompetencia) = {2}" & vbNewLine _
                           & "                        AND YEAR(FICHAFINANCEIRA.dtcompetencia) = {3}", parcdMatricula, parsqContrato, ParMes, ParAno)
        Dim strFreqCarga As String
        Dim X As Object = Nothing
        Dim X_ASCII As String = ""
        Dim errCair As Boolean
        If supCreateRecordset(sSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSBDOPdW, glbPlataforma, snpWk) = False Then
            strFreqCarga = "01"
            glfQuantidadePlantao = 0
            glfValorPlantao = 0
            glfCargaPlantao = 0
        Else
            If snpWk.RecordCount > 0 Then
                strFreqCarga = "02"
                snpWk.MoveFirst()
                Do While Not snpWk.EOF
                    ' Every matching row adds its vlMensal and qtHorasPlantao, whatever its
                    ' InValor.
                    glfValorPlantao += snpWk("vlMensal").Value
                    glfCargaPlantao += snpWk("qtHorasPlantao").Value
                    ' Rows flagged "M" add no plantão count. For any other flag, vlComplemento is
                    ' checked and, if it passes, added to glfQuantidadePlantao.
                    Select Case UCase(snpWk("InValor").Value)
                        Case "M"
                        Case Else
                            If (Not IsNull(snpWk("vlComplemento").Value) And Trim(snpWk("vlComplemento").Value) <> "") Then
                                errCair = False
                                ' Each character, uppercased, must have a code from 48 to 57 or
                                ' from 65 to 90, with codes 8 and 44 also allowed below 48. Any
                                ' other character sets errCair and jumps to proximo, skipping the
                                ' addition. For example, "12" passes and adds 12, while "1.5"
                                ' fails at the period (code 46) and adds nothing.
                                For X = 1 To Len(Trim(snpWk("vlComplemento").Value))
                                    X_ASCII = Asc(UCase(Mid(snpWk("vlComplemento").Value, X, 1)))
                                    If (CDbl(X_ASCII) < 48 And X_ASCII <> "8" And X_ASCII <> "44") Or (CDbl(X_ASCII) > 57 And CDbl(X_ASCII) < 65) Or _
                                        (CDbl(X_ASCII) > 90) Then
                                        errCair = True
                                        GoTo proximo
                                    End If
                                Next
                                If errCair = False Then
                                    'Guardar a quantidade de plantoes chegando
                                    glfQuantidadePlantao += Trim(snpWk("vlComplemento").Value)
                                End If
                            End If
                    End Select
' The label sits before MoveNext, so a row with a rejected complement still moves on to the next
' row.
proximo:
                    snpWk.MoveNext()
                Loop
            Else
                strFreqCarga = "01"
            End If

            snpWk.Close()
        End If
        Return strFreqCarga

    End Function


    ''' <summary>
    ''' Sums the PELDEVEXVerbasDiarias items of one month. InValor "VM" takes vlMensal passed through
    ''' TruncaDecimal with 2, and anything else takes vlIntegral. glfCalculoDiarias restarts at zero
    ''' on each call, but glfQuantidadeDiaria is zeroed only when the query fails.
    ''' </summary>
    Private Function FunCalculoDiarias(ByVal parcdMatricula As Object, ByVal parsqContrato As Object, ByVal ParMes As Object, ByVal ParAno As Object) As Double

        Dim sSQL As String

        glfCalculoDiarias = 0
        ' Same join shape as FrequenciaCargaHoraria but against PELDEVEXVerbasDiarias, also
        ' reading vlIntegral for the Else branch.
        sSQL = String.Format("SELECT PELDEVEXVerbasDiarias.CdVerba, PELDEVEXVerbasDiarias.Invalor, FICHAFINANCEIRA.vlcomplemento, FICHAFINANCEIRA.vlIntegral, FICHAFINANCEIRA.vlMensal" & vbNewLine _
                           & "                    FROM PELDEVEXVerbasDiarias, FichaFinanceira" & vbNewLine _
                           & "                    WHERE PELDEVEXVerbasDiarias.CdVerba = FICHAFINANCEIRA.cdVerba" & vbNewLine _
                           & "                        AND FICHAFINANCEIRA.cdMatricula = {0}" & vbNewLine _
                           & "                        AND FICHAFINANCEIRA.sqcontrato = {1}" & vbNewLine _
                           & "                        AND MONTH(FICHAFINANCEIRA.dtcompetencia) = {2}" & vbNewLine _
                           & "                        AND YEAR(FICHAFINANCEIRA.dtcompetencia) = {3}", parcdMatricula, parsqContrato, ParMes, ParAno)
        Dim X As Object = Nothing
        Dim X_ASCII As String = ""
        Dim errCair As Boolean
        If supCreateRecordset(sSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSBDOPdW, glbPlataforma, snpWk) = False Then
            glfQuantidadeDiaria = 0
            ' The string "00" converts to the Double 0 on return.
            FunCalculoDiarias = "00"
            Exit Function
        Else
            If snpWk.RecordCount > 0 Then
                snpWk.MoveFirst()
                Do While Not snpWk.EOF
                    Select Case UCase(snpWk("InValor").Value)
                        Case "VM"
                            ' Null or non-numeric values are skipped in both branches, so such a
                            ' row leaves the sum unchanged instead of being added.
                            If Not IsNull(snpWk("vlMensal").Value) Then
                                If IsNumeric(snpWk("vlMensal").Value) Then
                                    glfCalculoDiarias += TruncaDecimal(snpWk("vlMensal").Value, 2)
                                End If
                            End If
                        Case Else
                            If Not IsNull(snpWk("vlIntegral").Value) Then
                                If IsNumeric(snpWk("vlIntegral").Value) Then
                                    glfCalculoDiarias += snpWk("vlIntegral").Value
                                End If
                            End If
                    End Select

                    ' The complement goes through the same per-character check as in
                    ' FrequenciaCargaHoraria, whatever the InValor, and a passing value is added
                    ' to glfQuantidadeDiaria.
                    If (Not IsNull(snpWk("vlComplemento").Value) And Trim(snpWk("vlComplemento").Value) <> "") Then
                        errCair = False
                        For X = 1 To Len(Trim(snpWk("vlComplemento").Value))
                            X_ASCII = Asc(UCase(Mid(snpWk("vlComplemento").Value, X, 1)))
                            If (CDbl(X_ASCII) < 48 And X_ASCII <> "8" And X_ASCII <> "44") Or (CDbl(X_ASCII) > 57 And CDbl(X_ASCII) < 65) Or _
                                (CDbl(X_ASCII) > 90) Then
                                errCair = True
                                GoTo proximo
                            End If
                        Next
                        If errCair = False Then
                            'Guardar a quantidade de plantões chegando
                            glfQuantidadeDiaria += Trim(snpWk("vlComplemento").Value)
                        End If

                    End If
' Placed before MoveNext so a rejected complement still moves on. Whatever that row already added
' to the sum is kept.
proximo:
                    snpWk.MoveNext()
                Loop

            Else
                ' With no rows, the result is the zero set at the start of the call.
                FunCalculoDiarias = glfCalculoDiarias
            End If

            snpWk.Close()
            FunCalculoDiarias = glfCalculoDiarias
            Exit Function

        End If
End Function


End Class
