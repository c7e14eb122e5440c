' Adds the dependent pay item (verba 1158) to the monthly payroll records of a chosen reference
' year where it is missing. On the form's first paint, cmdGrava_Click runs automatically, asks for
' confirmation and calls Atualiza. Atualiza asks for the year and reads the company's IR regime.
' It then walks every employee contract, checks that IR tables exist for all twelve months, and
' inserts the missing FichaFinanceira rows. DependenteVerba supplies the number of qualifying
' dependents for each row. All database work shares the glbSQL string and supCreateRecordset,
' whose True result is treated as failure throughout.
Imports GP.Comum
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VBRUN

Public Class clrBac0031e
    Inherits SUControlador

    ''' <summary>
    ''' Set to True at construction and at load, and cleared by the first Form_Paint, so the update
    ''' starts only once per form.
    ''' </summary>
    Private glfPrimeiraVez As Boolean

    ''' <summary>
    ''' Progress bar. Atualiza sets FloodPercent once per employee and sets it back to 0 when the
    ''' employee loop ends.
    ''' </summary>
    Public WithEvents pnlExecucao As SUSSPanel
    ''' <summary>
    ''' Its click handler does work only while this button is the form's active control.
    ''' </summary>
    Public WithEvents cmdGrava As ISUCommandButton

    ''' <summary>
    ''' Counts the dependents of a contract that qualify for a verba at PData. The Short result
    ''' starts at 0, so a failed query or a null count returns 0. On SQL Server the stored procedure
    ''' does the counting; on other platforms each row is tested below.
    ''' </summary>
    Private Function DependenteVerba(PMatricula As Object, PContrato As Object, PData As Object, parcdVerba As Object) As Short

        Dim iTotal As Short
        Dim snpPrincipal As DAORecordset
        ' iTotal is used only by the non-SQL Server branch, and that branch is the only one that
        ' assigns it to the result.
        iTotal = 0

        '' Verifica quantos dependentes o funcionário possui
        '' para a verba passada e que esteja com dependencia ativa (ainda dependente)
        If glbPlataforma = Plataforma.SQLServer Then
            glbSQL = "EXEC sp_DependenteVerba "
            glbSQL = glbSQL & parcdVerba
            glbSQL = glbSQL & ", " & PMatricula
            glbSQL = glbSQL & ", " & PContrato
            ' The date is sent in month/day/year order between # marks.
            glbSQL = glbSQL & ", #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"

            ' Because supCreateRecordset returns True on failure, Not means success. With no
            ' recordset argument, the result arrives in glbSnapShot, which is closed right after
            ' it is read.
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot_, glbPlataforma) Then
                If Not IsNull(glbSnapShot("nrTotalDependenteVerba").Value) Then
                    DependenteVerba = glbSnapShot("nrTotalDependenteVerba").Value
                End If
                glbSnapShot.Close()
            End If
        Else
            ' Returns one row per dependent linked to the verba, with the installation's limit
            ' flag, the verba's age limit and the person's birth date.
            glbSQL = "Select InstalacaoDependente.InLimite, DependenteVerba.NrIdadeLimite,"
            glbSQL = glbSQL & " Pessoa.DtNascimento"
            glbSQL = glbSQL & " From DependenteVerba, Dependente, InstalacaoDependente, Pessoa"
            glbSQL = glbSQL & " Where (((DependenteVerba.cdMatricula =" & PMatricula & ")"
            glbSQL = glbSQL & " and DependenteVerba.sqContrato =" & PContrato & ")"
            glbSQL = glbSQL & " and DependenteVerba.cdVerba =" & parcdVerba & ")"
            glbSQL = glbSQL & " and (Pessoa.cdPessoa = DependenteVerba.cdPessoa"
            glbSQL = glbSQL & "  and Dependente.cdDependente = DependenteVerba.cdDependente)"
            glbSQL = glbSQL & " and (InstalacaoDependente.cdVerba = DependenteVerba.cdVerba)"

            If supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot_, glbPlataforma, snpPrincipal) Then
                'Erro
            Else
                Do While Not snpPrincipal.EOF
                    ' Months are compared as yyyymm strings, which sort in the same order as the
                    ' dates for four-digit years. Only rows that pass this test reach the age
                    ' rules.
                    If Format6(snpPrincipal("dtNascimento").Value, "yyyymm", 0, 0) >= Format6(PData, "yyyymm", 0, 0) Then
                        ' An age limit of 99 counts the dependent whatever their age.
                        If snpPrincipal("nrIdadeLimite").Value = 99 Then
                            iTotal = iTotal + 1
                        ElseIf DateDiff6("m", snpPrincipal("dtNascimento").Value, PData, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) / 12 < snpPrincipal("nrIdadeLimite").Value Then
                            iTotal = iTotal + 1
                        ElseIf DateDiff6("m", snpPrincipal("dtNascimento").Value, PData, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) / 12 = snpPrincipal("nrIdadeLimite").Value AndAlso snpPrincipal("inLimite").Value <> "A" Then
                            iTotal = iTotal + 1
                        End If
                    End If
                    snpPrincipal.MoveNext()
                Loop
                snpPrincipal.Close()
                DependenteVerba = iTotal
            End If
        End If
    End Function

    Private Sub Atualiza()
        'Procura nos itens do contracheque que deviam ser retroativos, ja que foram pagos diretamente na FichaFinanceira
        'existindo em um mês, procura o item normal (retroativo - cdVerba=1158) em todos
        'os ja pagos. Caso existir nao faz nada, caso nao exista, inclui o item no mes, considerando
        'o ID dos dependentes de acordo com a ficha financeira a partir da DT-NBCASP.
        'Criação: 01/02/2006
        'Alteração: 14/08/2008 - Inclusão da tabela de IR em php
        '30/03/2009 - Inclusão do comando de Retificação
        'Observação: BAC0053b - Calculo Retroativo.
        '            BAC0031e - Recalculo do Salário Mínimo
        '            BAC0016e - Recalculo Dissidio e Salário Mínimo

        Dim iSqMes As Short
        Dim iTemTabelaIr As Short
        Dim snpFunci As DAORecordset
        Dim snpTmpIr As DAORecordset
        Dim dQtdFunci As Double
        Dim dPercentu As Double
        Dim iTemIR As Short
        Dim vMatricula As String
        Dim sMesesErro As String
        Dim dVlDependente As Decimal
        Dim iQtdDependente As Short
        Dim sData As String

        '------------------------------------------
        '-- Inicialização
        '------------------------------------------
        vMatricula = ""
        ' Loads GlbDtNBCASP, which limits both the accepted year and the competences processed
        ' below.
        subBuscaDtNbcasp()
        ' The default answer offered is the year before glbDtRef.
        sData = Year(glbDtRef) - 1
        Do
            sData = InputBox6("Informe o Ano de Referência da Folha " & Chr(13) & "no formato AAAA", "Instalação", sData, -1, -1)
            ' An empty answer, which InputBox also returns on Cancel, leaves without touching
            ' data.
            If sData = "" Then Exit Sub

            ' The typed string is compared with numbers through late-bound conversion. A year
            ' after the GlbDtNBCASP year is refused and the prompt repeats.
            If sData > Year(GlbDtNBCASP) Then
                supSMsgBox("Ano de Referência da Folha deve ser menor que a data da NBCASP (" & Format6(GlbDtNBCASP, "mm/yyyy", 0, 0) & ").", 48)
            ElseIf Not (Not (sData > 1900 And sData <= Year(glbDtRef)) And sData > Year(GlbDtNBCASP)) Then
                Exit Do
            End If
        Loop

        ' Using day and month 01 makes Year(sData) return the typed year whichever order the
        ' parsing culture expects.
        sData = "01/01/" & sData
        ' iTemTabelaIr is a Short, so True and False store -1 and 0. When set, the filters use
        ' payment year instead of competence year, and the IR tables are looked up one month
        ' earlier.
        iTemTabelaIr = False
        pnlExecucao.FloodPercent = 0
        iSqMes = 0
        '------------------------------------------
        '-- Procura se existe tabela de IR
        '-- Para o ano de apuração
        '------------------------------------------

        glbSQL = "Select tpRegimeIR from Empresa"
        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot_, glbPlataforma) Then       'Erro
            If glbSnapShot.EOF = False Then
                If glbSnapShot("tpRegimeIR").Value = "C" Then
                    iTemTabelaIr = True
                End If
            End If

            glbSnapShot.Close()

            '---------------------------------------------------
            '-- Procura os funcionários
            '--
            glbSQL = "SELECT  cdMatricula, sqContrato FROM Funcionario"

            '' Para a barra de progresso
            If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot_, glbPlataforma, snpFunci) Then

                ' Each employee moves the bar by 100 divided by the row count. For example, 4
                ' employees give steps of 25 percent.
                dPercentu = 100 / snpFunci.RecordCount
                Do While snpFunci.EOF = False
                    dQtdFunci = dQtdFunci + 1
                    pnlExecucao.FloodPercent = dQtdFunci * dPercentu
                    pnlExecucao.Refresh()

                    '-----------------------------------------------------------------
                    '-- Seleciona os que para uma verba que nao esta na ficha financ.  --
                    '-----------------------------------------------------------------

                    glbSQL = "SELECT DISTINCT Funcionario.cdTabelaIR, FichaFinanceira.cdMatricula,FichaFinanceira.sqcontrato,dtcompetencia, dtPagamento FROM FichaFinanceira,Funcionario"

                    ' Selects the distinct monthly-calculation entries (tpCalculo 9, inRetificacao
                    ' B) of the chosen year for this contract. A competence with several payment
                    ' dates or IR tables returns one row for each.
                    If iTemTabelaIr Then
                        glbSQL = glbSQL & " WHERE (year(dtpagamento) = " & Year(sData)

                    Else
                        glbSQL = glbSQL & " WHERE (year(dtCompetencia) = " & Year(sData)

                    End If
                    glbSQL = glbSQL & " and tpCalculo = 9"  ''Calculo mensal
                    glbSQL = glbSQL & " and cdVerba <> 1158"
                    glbSQL = glbSQL & " AND inRetificacao = 'B')"
                    glbSQL = glbSQL & " and Funcionario.cdmatricula = " & snpFunci("cdMatricula").Value
                    glbSQL = glbSQL & " and Funcionario.sqContrato = " & snpFunci("sqContrato").Value

                    ''' Não pode existir nenhuma parcela para funcionario nesta
                    ''' Competencia e que ja seja a verba 1158
                    glbSQL = glbSQL & " and Funcionario.cdMatricula = FichaFinanceira.cdMatricula"
                    glbSQL = glbSQL & " and Funcionario.sqContrato = FichaFinanceira.sqContrato"
                    ' Excludes every competence of the year that already has verba 1158 for this
                    ' contract. This keeps a second run from inserting the item twice.
                    glbSQL = glbSQL & " and dtcompetencia not in(Select FichaFinanceira.dtcompetencia from FichaFinanceira,Funcionario"

                    If iTemTabelaIr Then
                        glbSQL = glbSQL & " where (year(dtpagamento) = " & Year(sData)
                    Else
                        glbSQL = glbSQL & " where (year(dtCompetencia) = " & Year(sData)
                    End If
                    glbSQL = glbSQL & " and tpCalculo = 9" ''Calculo mensal
                    glbSQL = glbSQL & " and cdVerba = 1158"
                    glbSQL = glbSQL & " AND inRetificacao = 'B')"
                    glbSQL = glbSQL & " and Funcionario.cdmatricula = " & snpFunci("cdMatricula").Value
                    glbSQL = glbSQL & " and Funcionario.sqContrato = " & snpFunci("sqContrato").Value
                    glbSQL = glbSQL & " and Funcionario.cdMatricula = FichaFinanceira.cdMatricula"
                    glbSQL = glbSQL & " and Funcionario.sqContrato = FichaFinanceira.sqContrato)"


                    ' A failed query here ends the whole run.
                    If supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot_, glbPlataforma, snpWork) Then
                        'Erro
                        Exit Sub
                    Else
                        If Not snpWork.EOF Then
                            ' The IR tables are checked, months 1 to 12, only when this contract
                            ' has candidate rows.
                            iSqMes = 1
                            sMesesErro = ""
                            Do
                                '----------------------------------------------
                                '-- Procura se existe Tabela de IR para o mês --
                                '----------------------------------------------

                                glbSQL = "Select * from IR"
                                ' This check always looks at table 1, while the insert below uses
                                ' the contract's own cdTabelaIR.
                                glbSQL = glbSQL & " where cdTabelaIr = 1"

                                If iTemTabelaIr Then
                                    ' In regime C, month n looks up the table of month n-1, and
                                    ' month 1 looks up December of the previous year.
                                    If iSqMes = 1 Then
                                        glbSQL = glbSQL & "   and year(DtReferencia) = " & Year(sData) - 1
                                        glbSQL = glbSQL & "   and month(DtReferencia) = " & iSqMes + 11
                                    Else
                                        glbSQL = glbSQL & "   and year(DtReferencia) = " & Year(sData)
                                        glbSQL = glbSQL & "   and month(DtReferencia) = " & iSqMes - 1
                                    End If
                                Else
                                    glbSQL = glbSQL & "   and year(DtReferencia) = " & Year(sData)
                                    glbSQL = glbSQL & "   and month(DtReferencia) = " & iSqMes
                                End If
                                If supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot_, glbPlataforma, snpTmpIr) Then
                                    'Erro
                                    Exit Sub
                                Else
                                    If snpTmpIr.EOF Then

                                        If iTemTabelaIr Then
                                            If iSqMes = 1 Then
                                                ' Missing months build a list that starts with a
                                                ' comma, such as ,03,07. In regime C, month 1 is
                                                ' reported as 01 even though December of the
                                                ' previous year was the month looked up.
                                                sMesesErro = sMesesErro & "," & Format6(iSqMes, "00", 0, 0)
                                            Else
                                                sMesesErro = sMesesErro & "," & Format6(iSqMes - 1, "00", 0, 0)
                                            End If
                                        Else
                                            sMesesErro = sMesesErro & "," & Format6(iSqMes, "00", 0, 0)
                                        End If
                                        ' iTemIR is never reset, so one missing month cancels the
                                        ' run at the check below.
                                        iTemIR = True
                                    End If

                                    snpTmpIr.Close()

                                    iSqMes = iSqMes + 1
                                End If
                            Loop Until iSqMes > 12

                            If sMesesErro <> "" Then
                                supSMsgBox("Falta Tabela do IR para os Meses " & sMesesErro & ".", 48)
                            End If
                        End If
                    End If
                    '-------------------------------------------------------------------
                    '- Caso não exista Tabela do IR para determinado mês, nao deixa   -
                    '- finalizar a operação                                           -
                    '-------------------------------------------------------------------
                    If iTemIR = True Then
                        ' Cancelling closes the work set and ends the run before this contract's
                        ' rows are inserted.
                        snpWork.Close()
                        supSMsgBox("Atualização Cancelada.", 48)
                        Exit Sub
                    End If

                    '------------------------------------------------------
                    '-- pega verba da ficha finaceira                    --
                    '------------------------------------------------------

                    vMatricula = ""
                    ' vMatricula actually holds the previous row's competence, so the check below
                    ' processes only the first of consecutive rows sharing a competence.
                    Do While Not snpWork.EOF

                        ' Processes a row only if its competence month is before the GlbDtNBCASP
                        ' month and it is not a repeat of the previous row's competence. For
                        ' example, two rows with the same competence and different payment dates
                        ' produce a single insert.
                        If Format6(snpWork("DtCompetencia").Value, "yyyymm", 0, 0) < Format6(GlbDtNBCASP, "yyyymm", 0, 0) AndAlso
                           Not (vMatricula = snpWork("DtCompetencia").Value & "" Or
                                Year(snpWork("DtCompetencia").Value) > Year(GlbDtNBCASP)) _
                        Then

                            '------------------------------------------
                            '--    Seleciona o tabela do IR do mes
                            '-- que nao existe item a retroagir na
                            '-- ficha financeira
                            '------------------------------------------
                            glbSQL = "Select * from IR"
                            ' Looks up the contract's own IR table, on the first day of the
                            ' payment month.
                            glbSQL = glbSQL & " where cdTabelaIr =" & snpWork("cdTabelaIR").Value
                            ' Day 01 is joined to the payment month and year in day-first form,
                            ' then reformatted to month/day/year for the # literal.
                            glbSQL = glbSQL & "   and DtReferencia = #" & Format6("01/" & Format6(snpWork("DtPagamento").Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                            If supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot_, glbPlataforma, snpTmpIr) Then
                                'Erro
                                Exit Sub
                            End If

                            iQtdDependente = 0
                            ' Dependents are counted for verba 1158 at the competence date, not
                            ' the payment date.
                            iQtdDependente = DependenteVerba(snpWork("cdMatricula").Value, snpWork("sqContrato").Value, snpWork("DtCompetencia").Value, 1158)

                            If Not snpTmpIr.EOF Then
                                ' The value per dependent is multiplied by the count. For example,
                                ' 189.59 with 2 dependents gives 379.18. A count of 0 gives 0, and
                                ' no row is inserted.
                                dVlDependente = snpTmpIr("vlDependente").Value * iQtdDependente
                                If dVlDependente > 0 Then
                                    If snpTmpIr.EOF = False Then
                                        glbSQL = "INSERT INTO FichaFinanceira ("
                                        glbSQL = glbSQL & "CdMatricula, "
                                        glbSQL = glbSQL & "SqContrato, "
                                        glbSQL = glbSQL & "dtCompetencia, "
                                        glbSQL = glbSQL & "tpCalculo, "
                                        glbSQL = glbSQL & "sqHabilitacao, "
                                        glbSQL = glbSQL & "CdVerba, "
                                        glbSQL = glbSQL & "inRetificacao, "
                                        glbSQL = glbSQL & "inHabilitadoMovto, "
                                        glbSQL = glbSQL & "dtPagamento, "
                                        glbSQL = glbSQL & "vlComplemento, "
                                        glbSQL = glbSQL & "vlBaseCalculo, "
                                        glbSQL = glbSQL & "vlIntegral, "
                                        glbSQL = glbSQL & "vlMensal, "
                                        glbSQL = glbSQL & "vlAuxiliar, "
                                        glbSQL = glbSQL & "qtIntegral, "
                                        glbSQL = glbSQL & "qtMensal, "
                                        glbSQL = glbSQL & "InGerado, "
                                        glbSQL = glbSQL & "qtHorasIntegral, "
                                        glbSQL = glbSQL & "qtHorasMensal) "
                                        glbSQL = glbSQL & "VALUES ("
                                        glbSQL = glbSQL & snpWork("cdMatricula").Value
                                        glbSQL = glbSQL & ", " & snpWork("sqContrato").Value
                                        glbSQL = glbSQL & ", #" & Format6(snpWork("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                                        glbSQL = glbSQL & ", " & 9 ''Calculo mensal
                                        glbSQL = glbSQL & ", " & 1
                                        glbSQL = glbSQL & ", " & 1158
                                        glbSQL = glbSQL & ", 'B'"
                                        glbSQL = glbSQL & ", 'I'"
                                        glbSQL = glbSQL & ", #" & Format6(snpWork("DtPagamento").Value, "mm/dd/yyyy", 0, 0) & "#"
                                        ' vlComplemento receives the dependent count, written
                                        ' between double quotes.
                                        glbSQL = glbSQL & ", """ & iQtdDependente & """"
                                        ' The unit value goes to vlBaseCalculo and the total goes
                                        ' to both vlIntegral and vlMensal. Each is passed through
                                        ' supConverteNumeroFormatoAmericano before being added to
                                        ' the statement.
                                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpTmpIr("vlDependente").Value)
                                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(dVlDependente)
                                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(dVlDependente)
                                        glbSQL = glbSQL & ", " & 0
                                        glbSQL = glbSQL & ", " & 0
                                        glbSQL = glbSQL & ", " & 0
                                        glbSQL = glbSQL & ", 'S'" ''InGerado
                                        glbSQL = glbSQL & ", " & 0
                                        glbSQL = glbSQL & ", " & 0
                                        glbSQL = glbSQL & ")"

                                        ' The INSERT runs through supCreateRecordset with a
                                        ' Dynaset. A failure ends the run, and earlier inserts are
                                        ' not undone here.
                                        If supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset_, glbPlataforma) Then 'ERRO
                                            Exit Sub
                                        End If
                                    End If
                                End If

                                snpTmpIr.Close()

                            End If

                        End If

                        ''Alterado em 30/05/2007 correção
                        vMatricula = snpWork("DtCompetencia").Value
                        snpWork.MoveNext()

                    Loop
                    ' Closes this contract's work set before moving on to the next employee.
                    snpWork.Close()
                    snpFunci.MoveNext()

                Loop

                snpFunci.Close()
                pnlExecucao.FloodPercent = 0
            End If
        End If
    End Sub




    ''' <summary>
    ''' Runs the whole update once: confirms, calls Atualiza, shows the end message and closes the
    ''' form.
    ''' </summary>
    Public Sub cmdGrava_Click()

        On Error GoTo TrataErro

        ' Lets pending window events finish before the active-control check.
        DoEvents6()

        ' Hiding the button keeps a second click from starting another run.
        If Form.ActiveControl6 Is cmdGrava Then
            cmdGrava.Visible = False

            ' 36 is vbYesNo plus vbQuestion. Answering No skips Atualiza but still shows the end
            ' message and closes the form.
            If supFMsgBox("Confirma Atualização?", 36, 0) = vbYes Then
                Screen6.MousePointer = MousePointerConstants.vbHourglass
                Call Atualiza()
            End If

            supSMsgBox("Fim do Processo.", 48)
            Screen6.MousePointer = MousePointerConstants.vbDefault
            ' Removes the progress instance before the form is closed.
            InstanciaProgressoDestroi()
            Call supFechaForm()

        End If
        Exit Sub

        Screen6.MousePointer = MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Form)
                FileClose6(1)
                Exit Sub
            Case Else
                Exit Sub
        End Select

' Any runtime error in this handler jumps here and is passed to supTrataErro, after which the
' handler ends.
TrataErro:
        supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' Delegates every key press to supForm_KeyDown for the form's shared key handling.
    ''' </summary>
    Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try
            supForm_KeyDown(KeyCode, Shift, Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub Form_Load()

        Try
            ajustaPropriedadesPadrao(Form)

            ' Sets the flag again so the next paint starts the update.
            glfPrimeiraVez = True
            supTornaLabelTransparente(Form)


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' On the first paint only, starts the update without waiting for a user click.
    ''' </summary>
    Public Sub Form_Paint()

        Try

            If glfPrimeiraVez = True Then
                glfPrimeiraVez = False

                If supAmbienteDesktop() Then
                    ' BeginInvoke queues the run to start after this paint handler returns,
                    ' instead of running it inside the paint.
                    CObj(Form).BeginInvoke(Sub() cmdGrava_Click())
                    '' Coloquei o BeginInvoke, pois ao executar este
                    '' processo de recálculo do Instrumentos de Pagamento,
                    '' ele lança a mensagem de warning nos logs.txt
                Else
                    cmdGrava_Click()
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ' Construtor
    Public Sub New(parForm As ISUForm)
        ' The base controller receives the form; the flag is set here so a paint before Form_Load
        ' still starts the run.
        MyBase.New(parForm)
        glfPrimeiraVez = True
    End Sub

End Class
