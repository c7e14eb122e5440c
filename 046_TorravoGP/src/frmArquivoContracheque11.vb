' Exports a fixed-width payslip file for the competência, tipo de cálculo and sequência de
' habilitação entered on the form. cmdSeleciona_Click fills dadosSelecaoFuncionario through the
' selection screen, funMontaSQLCadastro turns those choices into the employee query, and
' sbbButtonBar_Imprime walks that query, calling ClassificaVerbas for the current employee to load
' the payroll items into LocVerbas before writing them. Each employee with at least one item gets
' one 538-column type 0 record with personal, bank, summary and salary range data, followed by one
' 62-column type 1 record per item, grouped in category order P, V, D, F. The cesta verba code,
' the company text code and the employee message flag are kept in the InstalacaoCchequePMPP table,
' which is created or read on load and written back on unload. mskTipoCalculo_Leave rebuilds the
' sequência list, and cmdLayout_Click writes a text description of the record layout.
#Disable Warning BC42016
#Disable Warning BC42105

Imports VBLibrary
Imports SUControls
Imports GP.Biblioteca
Imports SULibrary
Imports SULibrary.modSULIB

''' <summary>
''' The handlers share their state through the module-level fields below, so the export reads
''' whatever selection, competência, tipo de cálculo and sequência the other handlers left on the
''' form and in these fields.
''' </summary>
Friend Class frmArquivoContracheque11
    ''' <summary>
    ''' Selection parameters passed to frmSeleciona; Form_Load seeds dtAte, cmdSeleciona_Click sets
    ''' the display options, and funMontaSQLCadastro and the function-history query in the export
    ''' read the values the selection screen filled in.
    ''' </summary>
    Dim dadosSelecaoFuncionario As Seleciona
    Dim LocSqlCadastro As String
    ''' <summary>
    ''' Employee cursor opened by the export from funMontaSQLCadastro; ClassificaVerbas and the
    ''' record-building code read its current row, so it must be positioned on a row before those
    ''' run.
    ''' </summary>
    Dim snpSelecao As DAORecordset
    ''' <summary>
    ''' Salary history rows, opened only when no function movement is found and the competência is
    ''' earlier than glbDtRef.
    ''' </summary>
    Dim snpHistorico As DAORecordset
    ''' <summary>
    ''' Lotação mask of the selected organogram, set by funMontaSQLCadastro.
    ''' </summary>
    Dim locMascara As String
    ''' <summary>
    ''' Length of the lotação code at the lowest grouping level; 0 means the employee query is not
    ''' ordered by a lotação prefix.
    ''' </summary>
    Dim LocTamanhoMascara As Short


    ''' <summary>
    ''' Output buffer reused for both record types: filled with 538 spaces for a type 0 record and
    ''' 62 spaces for each type 1 record, then overwritten field by field with Mid statements.
    ''' </summary>
    Dim locLinha As String
    Dim LocNrSf As Short
    Dim LocNrIR As Short
    Dim LocDsEndereco As String
    Dim locNrEndereco As String
    Dim LocdsBairro As String
    Dim LoccdCep As Double
    Dim LocSgUf As String
    Dim LocdsCidade As String
    ''' <summary>
    ''' Items of the current employee; index 0 is never filled, so entries start at 1 and an upper
    ''' bound of 0 means the employee has no items to export.
    ''' </summary>
    Dim LocVerbas() As typQualquer
    ''' <summary>
    ''' Either "Funcionario" or a generated work table name; the export deletes the table at the end
    ''' when the name is not "Funcionario".
    ''' </summary>
    Dim locTabelaWork As Object
    ''' <summary>
    ''' Twelve month names, each padded to exactly 9 characters, so month m starts at (m - 1) * 9 +
    ''' 1; for month 3 that is position 19, and the 9 characters there trim to "Marco".
    ''' </summary>
    Const MESES As String = "Janeiro  FevereiroMarco    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro "
    ''' <summary>
    ''' Counts the dependents of a person and returns them as "NN@NN": the total first, then how
    ''' many have cdGrauDependencia 21, 22 or 23. With three dependents of which one has code 22 the
    ''' result is "03@01". When the query cannot be opened the result is an empty string. PPessoa is
    ''' concatenated as is into the SQL, so it has to be a numeric value.
    ''' </summary>
    Private Function BuscaDep(PPessoa As Object) As String
        Dim SnpDependente As DAORecordset
        Dim DependenteIR As Short
        Dim dependentesF As Short
        Dim retDep As String
        retDep = ""
        glbSQL = "Select * from Dependente"
        glbSQL = glbSQL & " where cdPessoa =" & PPessoa
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snSnapShot, glbPlataforma, SnpDependente) Then
            Return retDep
        End If
        ' Single pass over the rows: every row raises the total, and only the three listed
        ' relationship codes also raise the second counter.
        Do While Not SnpDependente.EOF
            dependentesF = dependentesF + 1
            If SnpDependente.Item("cdGrauDependencia").Value = 21 Or SnpDependente.Item("cdGrauDependencia").Value = 22 Or SnpDependente.Item("cdGrauDependencia").Value = 23 Then
                DependenteIR = DependenteIR + 1
            End If
            SnpDependente.MoveNext()
        Loop
        ' Both counters are formatted with two digits, so 10 or more keeps its natural width.
        retDep = Format6(dependentesF, "00", 0, 0) & "@" & Format6(DependenteIR, "00", 0, 0)
        SnpDependente.Close()
        Return retDep
    End Function
    ''' <summary>
    ''' Takes the lotação of the given local in the given organogram, applies the organogram mask,
    ''' keeps only the first PNivel levels, removes the mask again and then looks that code up at
    ''' level PNivel. The code is returned only when Pdescricao is "A"; in every other case, and
    ''' whenever a query fails or finds nothing, the result is a single space.
    ''' </summary>
    Private Function BuscaNivelLotacao(ByVal PLocal As Object, ByVal POrganograma As Object, ByVal PNivel As Object, ByVal Pdescricao As Object) As Object
        'rotina que pega apartir do codigo da lotacao os nivel pedido c/ mascara ou sem
        Dim SnpLotacao As DAORecordset
        Dim ldsLotacao As String
        Dim lcdLotacao As Object
        ldsLotacao = ""
        lcdLotacao = " "
        ' First query joins the local's lotação with its organogram to get both the stored code
        ' and the mask that applies to it.
        glbSQL = "Select * from Lotacao, Organograma"
        glbSQL = glbSQL & " where Lotacao.cdOrganograma =" & POrganograma
        glbSQL = glbSQL & " and cdLocal = " & PLocal
        glbSQL = glbSQL & " and Organograma.cdOrganograma = Lotacao.cdOrganograma"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snSnapShot, glbPlataforma, SnpLotacao) = True Then
            If SnpLotacao.EOF = False Then
                'a mascara da lotacao torna o conteudo do campo desigual da mascara
                ldsLotacao = supEditaMascara(SnpLotacao.Item("cdLotacao").Value, SnpLotacao.Item("Organograma.dsmascara").Value)
                ' Cutting is done on the masked form because levels are only recognisable through
                ' the mask separators.
                ldsLotacao = supRetornaNNiveisMascara(ldsLotacao, PNivel)
                ldsLotacao = supTiraMascara(ldsLotacao, glbSQL)
                'feito pois as descricoes dos niveis pode conter '.' seguidos o que
                'quebra a sub supTiraMascara
                glbSQL = "Select * from Lotacao"
                ' Single quotes are doubled so the code can sit inside a SQL string literal; LIKE
                ' is used as the match operator.
                glbSQL = glbSQL & " where cdLotacao like '" & Replace(ldsLotacao, "'", "''") & "'"
                glbSQL = glbSQL & " and nrNivel = " & PNivel
                ' The second query reuses the same recordset variable, so the single Close after
                ' this block closes whichever recordset was opened last.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snSnapShot, glbPlataforma, SnpLotacao) = True Then
                    If SnpLotacao.EOF = False Then
                        If Pdescricao = "A" Then
                            lcdLotacao = SnpLotacao.Item("cdLotacao").Value
                        End If
                    End If
                Else
                    ' Returning here skips the Close, since the variable no longer holds an open
                    ' recordset after a failed open.
                    Return lcdLotacao
                End If
            End If
            SnpLotacao.Close()
        Else
            Return lcdLotacao
        End If
        Return lcdLotacao
    End Function

    ''' <summary>
    ''' Reports whether InstalacaoDependente has any row for the given verba. Assigning True to a
    ''' Short stores -1, so the result is -1 when a row exists and 0 when none exists or the query
    ''' fails.
    ''' </summary>
    Private Function BuscaVerba(ByVal PVerba As Object) As Short
        Dim SnpFaixa As DAORecordset
        BuscaVerba = 0
        glbSQL = "select * from InstalacaoDependente"
        glbSQL = glbSQL & " where cdVerba =" & PVerba

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snSnapShot, glbPlataforma, SnpFaixa) = True Then
            If Not SnpFaixa.EOF Then
                BuscaVerba = True
            End If
            SnpFaixa.Close()
        End If

    End Function

    ''' <summary>
    ''' Offers sequência 1 when the combo is entered empty, so the common single-calculation case
    ''' needs no typing.
    ''' </summary>
    Private Sub cboSqCalculo_Enter() Handles cboSqCalculo.Enter
        Try
            If cboSqCalculo.Text = "" Then
                cboSqCalculo.Text = "1"
            End If


        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' An empty sequência is refused and focus is sent back, since the export query filters on it.
    ''' </summary>
    Private Sub cboSqCalculo_Leave() Handles cboSqCalculo.Leave
        Try
            If cboSqCalculo.Text = "" Then
                supSMsgBox("Sequencia de Habilitação não informada !!", vbCritical)
                supVoltaCampo(cboSqCalculo)
                Exit Sub
            End If


        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the shared field validation when leaving the message checkbox.
    ''' </summary>
    Private Sub chkImprimeMsgFunc_Leave() Handles chkImprimeMsgFunc.Leave
        Try


            supValidaCampo(chkImprimeMsgFunc)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the current snpSelecao employee's FichaFinanceira items for the form's competência,
    ''' tipo de cálculo and sequência, restricted to verbas linked to VerbaTipoProcesso 3. Four
    ''' passes over the same rows append categories P, V, D and F in that order, so LocVerbas ends
    ''' up grouped by category while keeping the query's sqCategoria, cdVerba order within each
    ''' group; rows with any other category are left out.
    ''' </summary>
    Private Sub ClassificaVerbas()
        Dim SnpStaxa As DAORecordset


        glbSQL = "Select FichaFinanceira.*, Verba.dsAbreviada, Verba.tpCategoria, Verba.tpReferencia from Verba,FichaFinanceira,VerbaTipoProcesso"
        glbSQL = glbSQL & " where FichaFinanceira.cdMatricula =  " & snpSelecao.Item("cdMatricula").Value
        glbSQL = glbSQL & " and FichaFinanceira.sqContrato = " & snpSelecao.Item("Sqcontrato").Value
        ' The competência field holds MM/yyyy, so "01/" is prefixed to build the first day of the
        ' month, which is then written as a #mm/dd/yyyy# date literal.
        glbSQL = glbSQL & " AND FichaFinanceira.dtCompetencia = #" & Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo = " & Val(mskTipoCalculo.Text)
        glbSQL = glbSQL & " AND FichaFinanceira.sqHabilitacao = " & Val(cboSqCalculo.Text)
        glbSQL = glbSQL & " and FichaFinanceira.cdVerba = VerbaTipoProcesso.cdVerba "
        glbSQL = glbSQL & " and Verba.CdVerba = FichaFinanceira.cdVerba"
        glbSQL = glbSQL & " and VerbaTipoProcesso.cdVerba = Verba.CdVerba "
        glbSQL = glbSQL & " and VerbaTipoProcesso.cdTipoProcesso = 3 "
        glbSQL = glbSQL & " order by sqCategoria, Verba.cdVerba"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snSnapShot, glbPlataforma, SnpStaxa) = True Then
            ' The list is reset for every employee that reaches this point; if the query cannot be
            ' opened, LocVerbas keeps what the previous call left in it.
            ReDim LocVerbas(0)
            If Not SnpStaxa.EOF Then
                Do While Not SnpStaxa.EOF
                    If SnpStaxa.Item("TpCategoria").Value = "P" Then
                        ' Each match grows the array by one and fills the new last slot, so the
                        ' index of the item just added is always the current upper bound.
                        ReDim Preserve LocVerbas(UBound6(LocVerbas, 1) + 1)
                        LocVerbas(UBound6(LocVerbas, 1)).campo1 = SnpStaxa.Item("TpCategoria").Value
                        LocVerbas(UBound6(LocVerbas, 1)).campo2 = SnpStaxa.Item("cdverba").Value
                        LocVerbas(UBound6(LocVerbas, 1)).campo3 = SnpStaxa.Item("dsAbreviada").Value
                        LocVerbas(UBound6(LocVerbas, 1)).campo4 = SnpStaxa.Item("VlMensal").Value
                        LocVerbas(UBound6(LocVerbas, 1)).campo5 = SnpStaxa.Item("TpReferencia").Value
                        LocVerbas(UBound6(LocVerbas, 1)).campo6 = SnpStaxa.Item("vlComplemento").Value
                    End If
                    SnpStaxa.MoveNext()
                Loop
                ' The recordset is rewound so the next category pass sees every row again.
                SnpStaxa.MoveFirst()
                Do While Not SnpStaxa.EOF
                    If SnpStaxa.Item("TpCategoria").Value = "V" Then
                        ReDim Preserve LocVerbas(UBound6(LocVerbas, 1) + 1)
                        LocVerbas(UBound6(LocVerbas, 1)).campo1 = SnpStaxa.Item("TpCategoria").Value
                        LocVerbas(UBound6(LocVerbas, 1)).campo2 = SnpStaxa.Item("cdverba").Value
                        LocVerbas(UBound6(LocVerbas, 1)).campo3 = SnpStaxa.Item("dsAbreviada").Value
                        LocVerbas(UBound6(LocVerbas, 1)).campo4 = SnpStaxa.Item("VlMensal").Value
                        LocVerbas(UBound6(LocVerbas, 1)).campo5 = SnpStaxa.Item("TpReferencia").Value
                        LocVerbas(UBound6(LocVerbas, 1)).campo6 = SnpStaxa.Item("vlComplemento").Value
                    End If
                    SnpStaxa.MoveNext()
                Loop
                SnpStaxa.MoveFirst()
                Do While Not SnpStaxa.EOF
                    If SnpStaxa.Item("TpCategoria").Value = "D" Then
                        ReDim Preserve LocVerbas(UBound6(LocVerbas, 1) + 1)
                        LocVerbas(UBound6(LocVerbas, 1)).campo1 = SnpStaxa.Item("TpCategoria").Value
                        LocVerbas(UBound6(LocVerbas, 1)).campo2 = SnpStaxa.Item("cdverba").Value
                        LocVerbas(UBound6(LocVerbas, 1)).campo3 = SnpStaxa.Item("dsAbreviada").Value
                        LocVerbas(UBound6(LocVerbas, 1)).campo4 = SnpStaxa.Item("VlMensal").Value
                        LocVerbas(UBound6(LocVerbas, 1)).campo5 = SnpStaxa.Item("TpReferencia").Value
                        LocVerbas(UBound6(LocVerbas, 1)).campo6 = SnpStaxa.Item("vlComplemento").Value
                    End If
                    SnpStaxa.MoveNext()
                Loop
                SnpStaxa.MoveFirst()
                Do While Not SnpStaxa.EOF
                    If SnpStaxa.Item("TpCategoria").Value = "F" Then
                        ReDim Preserve LocVerbas(UBound6(LocVerbas, 1) + 1)
                        LocVerbas(UBound6(LocVerbas, 1)).campo1 = SnpStaxa.Item("TpCategoria").Value
                        LocVerbas(UBound6(LocVerbas, 1)).campo2 = SnpStaxa.Item("cdverba").Value
                        LocVerbas(UBound6(LocVerbas, 1)).campo3 = SnpStaxa.Item("dsAbreviada").Value
                        LocVerbas(UBound6(LocVerbas, 1)).campo4 = SnpStaxa.Item("VlMensal").Value
                        LocVerbas(UBound6(LocVerbas, 1)).campo5 = SnpStaxa.Item("TpReferencia").Value
                        LocVerbas(UBound6(LocVerbas, 1)).campo6 = SnpStaxa.Item("vlComplemento").Value
                    End If
                    SnpStaxa.MoveNext()
                Loop
            End If
            SnpStaxa.Close()
        End If
    End Sub

    ''' <summary>
    ''' Builds the export file. After the mandatory fields are checked and any existing file with
    ''' the same name is removed, the employee query is opened and each employee is written as a
    ''' type 0 record followed by its type 1 item records. Per employee, fixed verba codes are
    ''' summed or copied into the summary fields, the employee or company message is chosen, bank
    ''' data and the salary range are looked up, and absences are taken from item complements.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim SnpStaxa As DAORecordset
        Dim I As Short, ContN As Short
        Dim LocSalario, LocTotalProv, LocFGTS, LocDescINSS, LocDescIRRF As Double
        Dim LocFGTSRes As Double
        Dim LocCesta As Double, LocVerbasFerias As Double, LocVerbasFeriasAbono As Double
        Dim dsTexto, dsMensagem As String
        Dim locMensagemEmpresa, locSqlSelecao As String
        Dim locMensagem As String
        Dim LocTamanhoLiquido As Short
        Dim locDataVigencia As Object
        locMensagemEmpresa = ""
        locSqlSelecao = ""
        locMensagem = ""
        dsMensagem = ""
        dsTexto = ""
        locDataVigencia = Nothing

        If Not supCampoPreenchido(mskTipoCalculo) Then Exit Sub
        If Not supCampoPreenchido(mskDataCompetencia) Then Exit Sub

        ' Errors from Dir6 and Kill are ignored here so a missing path or a locked file does not
        ' reach the handler below before the file is opened.
        On Error Resume Next
        dsTexto = Dir6(TxtNmArquivo0.Text, FileAttribute.Normal)
        If dsTexto <> "" Then
            ' A form tagged "#DIRETO#" replaces an existing file without asking.
            If Me.Tag = "#DIRETO#" Then
                Kill(TxtNmArquivo0.Text)
            Else
                ' 36 is the standard Yes/No plus question icon value and 6 is the Yes answer;
                ' answering No returns focus to the file name and abandons the export.
                If supFMsgBox("M0025 - Arquivo " & TxtNmArquivo0.Text & " já existe. Deseja recriá-lo?", 36, 0) = 6 Then
                    Kill(TxtNmArquivo0.Text)
                Else
                    supVoltaCampo(TxtNmArquivo0)
                    Exit Sub
                End If
            End If
        End If

        ' From here on every error goes to Trata_Erro, which can retry the failing statement.
        On Error GoTo Trata_Erro

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        pnlExecucao.Visible = True
        pnlExecucao.Caption = "Aguarde.... Selecionando Funcionários"
        pnlExecucao.Refresh()

        ' The principal organogram is stored in the global before the employee query is built.
        glbcdOrganogramaPrincipal = BuscaOrganogramaPrincipal()

        locSqlSelecao = funMontaSQLCadastro() 'descobre qual tabela use para imprimir Work/Funcionario

        ' funMontaSQLCadastro may create a work table as a side effect, so this query has to run
        ' after it.
        If Not supCreateRecordset(locSqlSelecao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snSnapShot, glbPlataforma, snpSelecao) Then Exit Sub

        If snpSelecao.EOF Then
            supSMsgBox("Não existem dados para impressão", vbExclamation)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The company text is looked up once for the whole run and used as the default message of
        ' every type 0 record.
        If Val(mskcdTexto.Text) > 0 Then
            locMensagemEmpresa = BuscaDescricao("Texto", mskcdTexto.Text, "cdTexto", "dstexto", "")
        End If
        ' File number 1 is used for the whole run; the Layout option writes with the same number.
        FileOpen6(1, Trim(TxtNmArquivo0.Text), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        Do While Not snpSelecao.EOF
            pnlExecucao.Caption = snpSelecao.Item("cdMatricula").Value & " - " & snpSelecao.Item("nmFuncionario").Value
            ClassificaVerbas()
            ' Employees without items are skipped before ContN is raised, so the sequence numbers
            ' of the written type 0 records stay consecutive.
            If UBound6(LocVerbas, 1) = 0 Then
                GoTo Proximo
            End If
            ' 538 columns: the last field starts at column 537 and is 2 wide.
            locLinha = Space(538)
            ContN = ContN + 1
            LocSalario = 0
            LocFGTS = 0
            LocFGTSRes = 0
            LocVerbasFerias = 0
            LocVerbasFeriasAbono = 0
            LocTotalProv = 0
            LocDescINSS = 0
            LocDescIRRF = 0
            LocCesta = 0

            'inicio buscar Verbas Especificas referente ao MMFF com o cod Empregado
            glbSQL = "Select * from FichaFinanceira "
            glbSQL = glbSQL & " where cdMatricula = " & snpSelecao.Item("cdMatricula").Value
            glbSQL = glbSQL & " and sqContrato = " & snpSelecao.Item("Sqcontrato").Value
            glbSQL = glbSQL & " and DtCompetencia = #" & Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & Val(mskTipoCalculo.Text)
            glbSQL = glbSQL & " and sqHabilitacao = " & cboSqCalculo.Text
            ' Fixed list of verba codes whose values fill the summary fields of the type 0 record;
            ' the cesta code is added to the list only when one is set, and the last clause closes
            ' the parenthesis.
            glbSQL = glbSQL & " and (CdVerba = 1155 "
            glbSQL = glbSQL & " or CdVerba = 1157"
            glbSQL = glbSQL & " or CdVerba = 1156"
            glbSQL = glbSQL & " or CdVerba = 1013"
            glbSQL = glbSQL & " or CdVerba = 1118"
            glbSQL = glbSQL & " or CdVerba = 1117"
            glbSQL = glbSQL & " or CdVerba = 1130"
            glbSQL = glbSQL & " or CdVerba = 3174"
            glbSQL = glbSQL & " or CdVerba = 3121"
            glbSQL = glbSQL & " or CdVerba = 1129"
            glbSQL = glbSQL & " or CdVerba = 1004"
            glbSQL = glbSQL & " or CdVerba = 1158"
            glbSQL = glbSQL & " or CdVerba = 1166"

            If Val(mskcdVerbaCesta.Text) > 0 Then
                glbSQL = glbSQL & " or CdVerba = " & Val(mskcdVerbaCesta.Text)
            End If

            glbSQL = glbSQL & " or CdVerba = 3120)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snSnapShot, glbPlataforma, SnpStaxa) Then
                Exit Sub
            End If
            ' Absence figures start at zero for each employee and are written as two-digit fields
            ' at the end of the record.
            Dim auxDiasFaltas As Short = 0
            Dim auxHorasFaltasAtrasos As Short = 0
            Do While Not SnpStaxa.EOF
                ' Each code copies its VlMensal into one summary variable, with a later row
                ' overwriting an earlier one, except the four proventos codes which are added up.
                ' The cesta case is tested after the fixed codes, so a cesta code equal to one of
                ' them is caught by that earlier case instead.
                Select Case SnpStaxa.Item("cdverba").Value
                    Case 1155
                        LocSalario = SnpStaxa.Item("VlMensal").Value
                    Case 1157
                        LocFGTS = SnpStaxa.Item("VlMensal").Value
                    Case 1156
                        LocFGTSRes = SnpStaxa.Item("VlMensal").Value
                    Case 1013
                        LocVerbasFerias = SnpStaxa.Item("VlMensal").Value
                    Case 3174
                        LocVerbasFeriasAbono = SnpStaxa.Item("VlMensal").Value
                    Case 1118, 1117, 1130, 1129 'proventos
                        LocTotalProv = LocTotalProv + SnpStaxa.Item("VlMensal").Value
                    Case 3120
                        LocDescINSS = SnpStaxa.Item("VlMensal").Value
                    Case 3121
                        LocDescIRRF = SnpStaxa.Item("VlMensal").Value
                    Case (Val(mskcdVerbaCesta.Text))
                        LocCesta = SnpStaxa.Item("VlMensal").Value
                    Case 1158
                        ' Days of absence come from the complement text of 1158, and only when it
                        ' is numeric.
                        If IsNumeric6(SnpStaxa.Item("vlComplemento").Value) Then
                            auxDiasFaltas = Val(SnpStaxa.Item("vlComplemento").Value)
                        End If
                    Case 1004, 1166
                        If IsNumeric6(SnpStaxa.Item("vlComplemento").Value) Then
                            ' Only the first numeric complement of 1004 or 1166 is kept; a later
                            ' row can replace it only while the stored value is still 0.
                            If auxHorasFaltasAtrasos = 0 Then
                                auxHorasFaltasAtrasos = Val(SnpStaxa.Item("vlComplemento").Value)
                            End If
                        End If

                End Select

                SnpStaxa.MoveNext()

            Loop
            SnpStaxa.Close()
            dsMensagem = ""

            ' When the flag is set, the employee message is taken from a FuncionarioMensagem row
            ' whose dtValidade is on or before the first day of the competência; the query has no
            ' ORDER BY, so with several such rows the one returned first is used.
            If chkImprimeMsgFunc.Value Then
                glbSQL = "Select * from FuncionarioMensagem"
                glbSQL = glbSQL & " where cdMatricula =" & snpSelecao.Item("cdMatricula").Value
                glbSQL = glbSQL & " and sqContrato =" & snpSelecao.Item("Sqcontrato").Value
                glbSQL = glbSQL & " and dtValidade <= #" & Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snSnapShot, glbPlataforma) Then
                    Exit Sub
                End If
                If Not glbSnapShot.EOF Then
                    ' A positive cdTexto points to a stored text, otherwise the free message of
                    ' the row is used.
                    If glbSnapShot.Item("cdTexto").Value > 0 Then
                        dsMensagem = BuscaDescricao("Texto", glbSnapShot.Item("cdTexto").Value, "cdTexto", "dstexto", "")
                    Else
                        dsMensagem = glbSnapShot.Item("dsMensagem").Value
                    End If
                End If
                glbSnapShot.Close()
            End If

            ' Mid statements replace characters inside the 538-space buffer without changing its
            ' length, so each field is cut to its width and shorter values leave spaces behind
            ' them.
            Mid(locLinha, 1, 1) = "0"   'tipo registro
            ' ContN counts the type 0 records written so far, written with four digits.
            Mid(locLinha, 2, 4) = Format6(ContN, "0000", 0, 0)
            glbItemSelect = funFormataValor(LocCesta, 2)
            ' Money fields are right-aligned in 12 columns: a formatted value of 6 characters gets
            ' 6 leading spaces. A formatted value longer than 12 makes Space receive a negative
            ' number, which raises an error that goes to Trata_Erro.
            Mid(locLinha, 6, 12) = Space(12 - Len6(glbItemSelect)) & glbItemSelect
            ' The employee message replaces the company text only when the flag is set and the
            ' employee message is not blank.
            locMensagem = locMensagemEmpresa
            If chkImprimeMsgFunc.Value Then
                If Trim(dsMensagem) <> "" Then
                    locMensagem = dsMensagem
                End If
            End If
            Mid(locLinha, 18, 100) = locMensagem
            ' Matrícula with seven digits and contrato with two, as also used in the type 1
            ' records.
            Mid(locLinha, 118, 7) = Format6(snpSelecao.Item("cdMatricula").Value, "0000000", 0, 0)
            Mid(locLinha, 125, 2) = Format6(snpSelecao.Item("Sqcontrato").Value, "00", 0, 0)
            Mid(locLinha, 127, 30) = snpSelecao.Item("nmFuncionario").Value
            Mid(locLinha, 157, 30) = snpSelecao.Item("DsCargo").Value
            Mid(locLinha, 187, 9) = snpSelecao.Item("cdLotacao").Value
            Mid(locLinha, 196, 30) = snpSelecao.Item("nmLotacao").Value
            ' The CPF number is formatted into the 14-character pattern with dots and dash.
            Mid(locLinha, 226, 14) = Format6(snpSelecao.Item("nrCPF").Value, "000\.000\.000\-00", 0, 0)

            ' Dates are written in their default text form, 10 characters wide.
            Mid(locLinha, 240, 10) = snpSelecao.Item("dtAdmissao").Value
            Mid(locLinha, 250, 10) = snpSelecao.Item("DtNascimento").Value
            ' Period is the month name from MESES, a slash and the four-digit year, inside 15
            ' columns.
            Mid(locLinha, 260, 15) = Trim(Mid(MESES, (Month(CDate("01/" & mskDataCompetencia.FormattedText)) - 1) * 9 + 1, 9)) & "/" & Year(CDate("01/" & mskDataCompetencia.FormattedText))

            ' Bank name and agency are looked up only for a positive bank number; otherwise those
            ' columns stay blank.
            If snpSelecao.Item("NrBancoContaCorrente").Value > 0 Then
                glbSQL = "Select * from Banco, Agencia"
                glbSQL = glbSQL & " where Banco.nrBanco =" & snpSelecao.Item("NrBancoContaCorrente").Value
                glbSQL = glbSQL & " and Agencia.nrBanco = Banco.nrBanco"
                glbSQL = glbSQL & " and Agencia.nrAgencia =" & snpSelecao.Item("NrAgenciaContaCorrente").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snSnapShot, glbPlataforma) Then
                    Exit Sub
                End If
                If glbSnapShot.EOF = False Then
                    Mid(locLinha, 275, 25) = glbSnapShot.Item("NmBanco").Value
                    ' The agency digit is appended with a dash only when it is not blank, and the
                    ' whole text is cut to 6 columns.
                    Mid(locLinha, 300, 6) = glbSnapShot.Item("NrAgencia").Value & If(Trim(glbSnapShot.Item("dgAgencia").Value) = "", "", "-" & glbSnapShot.Item("dgAgencia").Value)
                End If
                glbSnapShot.Close()
            End If

            ' Account type with two digits, then account number and digit as stored.
            Mid(locLinha, 306, 2) = Format6(snpSelecao.Item("cdTipoContaCorrente").Value, "00", 0, 0)
            Mid(locLinha, 308, 12) = snpSelecao.Item("NrContaCorrente").Value
            Mid(locLinha, 320, 2) = snpSelecao.Item("dgContaCorrente").Value
            glbItemSelect = funFormataValor(LocVerbasFeriasAbono, 2)
            Mid(locLinha, 322, 12) = Space(12 - Len6(glbItemSelect)) & glbItemSelect
            glbItemSelect = funFormataValor(LocFGTS, 2)
            Mid(locLinha, 334, 12) = Space(12 - Len6(glbItemSelect)) & glbItemSelect
            ' This field holds the sum of the 1155 and 1157 values.
            glbItemSelect = funFormataValor(LocSalario + LocFGTS, 2)
            Mid(locLinha, 346, 12) = Space(12 - Len6(glbItemSelect)) & glbItemSelect
            glbItemSelect = funFormataValor(LocFGTSRes, 2)
            Mid(locLinha, 358, 12) = Space(12 - Len6(glbItemSelect)) & glbItemSelect

            glbItemSelect = funFormataValor(LocTotalProv, 2)
            Mid(locLinha, 370, 12) = Space(12 - Len6(glbItemSelect)) & glbItemSelect
            glbItemSelect = funFormataValor(LocDescINSS, 2)
            Mid(locLinha, 382, 12) = Space(12 - Len6(glbItemSelect)) & glbItemSelect
            glbItemSelect = funFormataValor(LocVerbasFerias, 2)
            Mid(locLinha, 394, 12) = Space(12 - Len6(glbItemSelect)) & glbItemSelect

            glbItemSelect = funFormataValor(LocDescIRRF, 2)
            Mid(locLinha, 406, 12) = Space(12 - Len6(glbItemSelect)) & glbItemSelect

            ' Employment bond code with two digits, just before the salary range field.
            Mid(locLinha, 418, 2) = Format6(snpSelecao.Item("cdVinculoEmpregaticio").Value, "00", 0, 0)

            ' Function movements of the employee whose period falls inside or spans the selection
            ' window dtDe to dtAte, joined with job and local and ordered by start date; only the
            ' first row is used for the salary range.
            glbSQL = "SELECT MovimentoFuncao.*, dsCargo, dsLocal FROM MovimentoFuncao, Cargo, Local "
            glbSQL = glbSQL & " WHERE (MovimentoFuncao.CdMatricula =" & snpSelecao.Item("cdMatricula").Value
            glbSQL = glbSQL & " AND MovimentoFuncao.SqContrato =" & snpSelecao.Item("Sqcontrato").Value & ")"
            glbSQL = glbSQL & " AND ((MovimentoFuncao.dtInicio "
            glbSQL = glbSQL & " Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#) "
            glbSQL = glbSQL & " OR (MovimentoFuncao.dtFim "
            glbSQL = glbSQL & " Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# And #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#) "
            glbSQL = glbSQL & " AND MovimentoFuncao.dtInicio <= #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " OR (MovimentoFuncao.dtFim >  #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND MovimentoFuncao.dtInicio <= #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#))"

            glbSQL = glbSQL & " AND Cargo.cdCargo = MovimentoFuncao.cdFuncao"
            glbSQL = glbSQL & " AND Local.cdLocal = MovimentoFuncao.cdLocal"
            glbSQL = glbSQL & " order by dtInicio"
            ' The movement rows go into snpWork, which is closed after the salary range has been
            ' written, whichever branch ran.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snSnapShot, glbPlataforma, snpWork) Then
                Exit Sub
            End If
            ' The salary range comes from the earliest movement when one exists; otherwise from
            ' salary history for an earlier competência; otherwise from the range stored on the
            ' employee.
            If Not snpWork.EOF Then
                ' MontaFaixa is called once for the length and once for the text, which is then
                ' padded with spaces to 100 columns.
                LocTamanhoLiquido = Len6(MontaFaixa(snpWork.Item("cdEstruturaSalarial").Value, snpWork.Item("cdGrupoFaixaSalarial").Value, snpWork.Item("nrSequenciaFaixa").Value, 1, False, ""))
                Mid(locLinha, 420, 100) = MontaFaixa(snpWork.Item("cdEstruturaSalarial").Value, snpWork.Item("cdGrupoFaixaSalarial").Value, snpWork.Item("nrSequenciaFaixa").Value, 1, False, "") & Space(100 - LocTamanhoLiquido)
            Else
                If Format6(mskDataCompetencia.FormattedText, "dd/mm/yyyy", 0, 0) < glbDtRef Then
                    ' locDataVigencia holds the competência as MM/yyyy, used to find the end of
                    ' that month.
                    locDataVigencia = Format6(CStr(Month(CDate(mskDataCompetencia.FormattedText))) & "/" & CStr(Year(CDate(mskDataCompetencia.FormattedText))), "mm/yyyy", 0, 0)
                    glbSQL = "SELECT HistoricoSalarial.CdMatricula, HistoricoSalarial.SqContrato, HistoricoSalarial.cdEstruturaSalarial,  "
                    glbSQL = glbSQL & " HistoricoSalarial.cdGrupoFaixaSalarial, HistoricoSalarial.nrSequenciaFaixa FROM HistoricoSalarial"
                    glbSQL = glbSQL & " WHERE  cdMatricula = " & snpSelecao.Item("cdMatricula").Value
                    glbSQL = glbSQL & " AND     SqContrato = " & snpSelecao.Item("Sqcontrato").Value
                    glbSQL = glbSQL & " AND HistoricoSalarial.dtHistorico <="
                    ' The last day of the month is the first day plus one month minus one day; for
                    ' February of a leap year that gives the 29th.
                    glbSQL = glbSQL & " #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & locDataVigencia)), "mm/dd/yyyy", 0, 0) & "#"
                    ' Only history rows with all three range parts set and flagged neither as
                    ' simulated nor as coming from a function movement are considered.
                    glbSQL = glbSQL & " AND cdEstruturaSalarial > 0 and cdGrupoFaixaSalarial > 0 and nrSequenciaFaixa > 0"
                    glbSQL = glbSQL & " AND inSimulado = 0 and inMovtoFuncao = 0"
                    glbSQL = glbSQL & " ORDER BY HistoricoSalarial.dtHistorico,dtGravacao"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snSnapShot, glbPlataforma, snpHistorico) Then
                        Exit Sub
                    End If

                    ' Without any such history row the range stored on the employee is used.
                    If snpHistorico.EOF = True Then
                        LocTamanhoLiquido = Len6(MontaFaixa(snpSelecao.Item("cdEstruturaSalarial").Value, snpSelecao.Item("cdGrupoFaixaSalarial").Value, snpSelecao.Item("nrSequenciaFaixa").Value, 1, False, ""))
                        Mid(locLinha, 420, 100) = MontaFaixa(snpSelecao.Item("cdEstruturaSalarial").Value, snpSelecao.Item("cdGrupoFaixaSalarial").Value, snpSelecao.Item("nrSequenciaFaixa").Value, 1, False, "") & Space(100 - LocTamanhoLiquido)
                    Else
                        ' The last row is the latest by dtHistorico and then dtGravacao, so the
                        ' range in force at the end of the month is written.
                        snpHistorico.MoveLast(0)
                        LocTamanhoLiquido = Len6(MontaFaixa(snpHistorico.Item("cdEstruturaSalarial").Value, snpHistorico.Item("cdGrupoFaixaSalarial").Value, snpHistorico.Item("nrSequenciaFaixa").Value, 1, False, ""))
                        Mid(locLinha, 420, 100) = MontaFaixa(snpHistorico.Item("cdEstruturaSalarial").Value, snpHistorico.Item("cdGrupoFaixaSalarial").Value, snpHistorico.Item("nrSequenciaFaixa").Value, 1, False, "") & Space(100 - LocTamanhoLiquido)
                    End If
                    snpHistorico.Close()


                Else
                    LocTamanhoLiquido = Len6(MontaFaixa(snpSelecao.Item("cdEstruturaSalarial").Value, snpSelecao.Item("cdGrupoFaixaSalarial").Value, snpSelecao.Item("nrSequenciaFaixa").Value, 1, False, ""))
                    Mid(locLinha, 420, 100) = MontaFaixa(snpSelecao.Item("cdEstruturaSalarial").Value, snpSelecao.Item("cdGrupoFaixaSalarial").Value, snpSelecao.Item("nrSequenciaFaixa").Value, 1, False, "") & Space(100 - LocTamanhoLiquido)

                End If

            End If

            snpWork.Close()
            ' PIS number with fifteen digits.
            Mid(locLinha, 520, 15) = Format6(snpSelecao.Item("nrPis").Value, "000000000000000", 0, 0)
            Mid(locLinha, 535, 2) = Format6(auxDiasFaltas, "00", 0, 0)
            Mid(locLinha, 537, 2) = Format6(auxHorasFaltasAtrasos, "00", 0, 0)

            ' The type 0 record is written before the item records of the same employee.
            FilePrintLine6(1, locLinha)

            ' One 62-column type 1 record per item, in the category order built by
            ' ClassificaVerbas.
            For I = 1 To UBound6(LocVerbas, 1)
                locLinha = Space(62)
                Mid(locLinha, 1, 1) = "1"   'tipo registro
                Mid(locLinha, 2, 7) = Format6(snpSelecao.Item("cdMatricula").Value, "0000000", 0, 0)
                Mid(locLinha, 9, 2) = Format6(snpSelecao.Item("Sqcontrato").Value, "00", 0, 0)
                ' Category then reference, one character each; the verba code goes with four
                ' digits and the description into 26 columns.
                Mid(locLinha, 11, 1) = LocVerbas(I).campo1
                Mid(locLinha, 12, 1) = LocVerbas(I).campo5
                Mid(locLinha, 13, 4) = Format6(LocVerbas(I).campo2, "0000", 0, 0)
                Mid(locLinha, 17, 26) = LocVerbas(I).campo3
                glbItemSelect = funFormataValor(LocVerbas(I).campo4, 2)
                Mid(locLinha, 43, 12) = Space(12 - Len6(glbItemSelect)) & glbItemSelect
                ' The complement text goes into the last 8 columns.
                Mid(locLinha, 55, 8) = LocVerbas(I).campo6
                FilePrintLine6(1, locLinha)

            Next

' Skipped employees and written employees both continue from here to the next row.
Proximo:
            snpSelecao.MoveNext()

        Loop


        ' A generated work table is removed once all employees have been written.
        If locTabelaWork <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(locTabelaWork)
        End If
        pnlExecucao.Caption = "Fim Processo"
        pnlExecucao.Visible = False

        ' The file is closed only after every record has been written, before the preview is
        ' offered.
        FileClose6(1)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        snpSelecao.Close()
        If supFMsgBox("Visualização do Arquivo!", 36, 0) = 6 Then
            supVisualizacaoRelatorio(True, TxtNmArquivo0.Text)
        End If
        ' The form is cleared after a successful export.
        supLimpaForm(Me)


        Exit Sub
' supVerificaErro decides the outcome: 1 retries the failing statement through Resume, 2 clears
' the form and closes the file, and any other value only restores the pointer before leaving.
Trata_Erro:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)

            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                FileClose6(1)
        End Select

        Exit Sub

    End Sub

    ''' <summary>
    ''' Routes the button bar's extra buttons by name to the selection and layout actions.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()

                Case "Layout"
                    cmdLayout_Click()

            End Select

        Catch excecao As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' ConsultaTabela leaves the chosen code in glbItemSelect; it is copied into the field, the
    ''' global is reset, and TAB moves focus on so the field's Leave validation runs.
    ''' </summary>
    Private Sub mskTipoCalculo_ButtonClick() Handles mskTipoCalculo.ButtonClick
        Try
            DoEvents6()
            ConsultaTabela("TipoCalculo", "")
            supVoltaCampo(mskTipoCalculo)
            If glbItemSelect <> "" Then
                mskTipoCalculo.Text = glbItemSelect
                glbItemSelect = Null6
                SendKeys("{TAB}", False)
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup pattern for the company text code.
    ''' </summary>
    Private Sub mskcdTexto_ButtonClick() Handles mskcdTexto.ButtonClick
        Try
            DoEvents6()
            ConsultaTabela("Texto", "")
            supVoltaCampo(mskcdTexto)
            If glbItemSelect <> "" Then
                mskcdTexto.Text = glbItemSelect
                glbItemSelect = Null6
                SendKeys("{TAB}", False)
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup pattern for the cesta verba code.
    ''' </summary>
    Private Sub mskcdVerbaCesta_ButtonClick() Handles mskcdVerbaCesta.ButtonClick
        Try
            DoEvents6()
            ConsultaTabela("Verba", "")
            supVoltaCampo(mskcdVerbaCesta)
            If glbItemSelect <> "" Then
                mskcdVerbaCesta.Text = glbItemSelect
                glbItemSelect = Null6
                SendKeys("{TAB}", False)
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Writes a fixed text description of both record types to Layout.txt using file number 1 and
    ''' then offers to show it.
    ''' </summary>
    Private Sub cmdLayout_Click()
        Try
            FileOpen6(1, "Layout.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            FilePrintLine6(1, "Layout do Arquivo ")
            FilePrintLine6(1, " ")
            FilePrintLine6(1, "------------------")
            FilePrintLine6(1, "Tipo de Registro 0")
            FilePrintLine6(1, "------------------")
            FilePrintLine6(1, "Início   Fim       Conteúdo")
            FilePrintLine6(1, "   001   001       Tipo de Registro(0)")
            FilePrintLine6(1, "   002   005       Sequência")
            FilePrintLine6(1, "   006   017       Valor Cesta")
            FilePrintLine6(1, "   018   117       Mensagem")
            FilePrintLine6(1, "   118   123       Cadastro")
            FilePrintLine6(1, "   124   125       Seq. de Contrato")
            FilePrintLine6(1, "   125   126       Dígito do Cadastro")
            FilePrintLine6(1, "   127   156       Nome")
            FilePrintLine6(1, "   157   186       Cargo")
            FilePrintLine6(1, "   187   195       Depto/Setor/CCusto")
            FilePrintLine6(1, "   196   225       Local de Trabalho")
            FilePrintLine6(1, "   226   239       CPF")
            FilePrintLine6(1, "   240   249       Data Admissão")
            FilePrintLine6(1, "   250   259       Data Nascimento")
            FilePrintLine6(1, "   260   274       Período")
            FilePrintLine6(1, "   275   299       Banco")
            FilePrintLine6(1, "   300   305       Agência")
            FilePrintLine6(1, "   306   307       Tipo Conta Corrente")
            FilePrintLine6(1, "   308   319       Nro Conta Corrente ")
            FilePrintLine6(1, "   320   321       Dígito Conta Corrente")
            FilePrintLine6(1, "   322   333       Salário")
            FilePrintLine6(1, "   334   345       Salário Família")
            FilePrintLine6(1, "   346   357       Total Proventos")
            FilePrintLine6(1, "   358   369       Total Descontos")
            FilePrintLine6(1, "   370   381       FGTS")
            FilePrintLine6(1, "   382   393       Base IRRF Folha")
            FilePrintLine6(1, "   394   405       Líquido")
            FilePrintLine6(1, "   406   417       Base IRRF Férias")
            FilePrintLine6(1, "   418   419       Vínculo Empresa")
            FilePrintLine6(1, "   420   520       Faixa Salarial e Descrição Faixa do funcionário")
            FilePrintLine6(1, "")
            FilePrintLine6(1, "------------------")
            FilePrintLine6(1, "Tipo de Registro 1")
            FilePrintLine6(1, "------------------")
            FilePrintLine6(1, "Início   Fim       Conteúdo")
            FilePrintLine6(1, "   001   001       Tipo de Registro(1)")
            FilePrintLine6(1, "   002   008       Matrícula")
            FilePrintLine6(1, "   009   010       Seq. Contrato")
            FilePrintLine6(1, "   011   011       Categoria da Verba")
            FilePrintLine6(1, "   012   012       Referência da Verba")
            FilePrintLine6(1, "   013   016       Cód. da Verba")
            FilePrintLine6(1, "   017   042       Descrição da Verba")
            FilePrintLine6(1, "   043   054       Valor da Verba")
            FilePrintLine6(1, "   055   062       Complemento da Verba")
            FileClose6(1)
            If supFMsgBox("Visualização do Arquivo!", 36, 0) = 6 Then
                supVisualizacaoRelatorio(True, "Layout.txt")
            End If
        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clears tipo de cálculo, recomputes the file name and returns focus to the first field.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            LimpaForm()

            supVoltaCampo(mskTipoCalculo)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the display options of the selection parameters, shows the selection screen, then
    ''' enables Imprime and takes the competência from the chosen dtDe, locking the field. The file
    ''' name is rebuilt from it as "C", the year, the two-digit month, ".P" and the month again, so
    ''' month 03 gives C followed by the year, "03.P03".
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try


            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"

            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            Me.sbbButtonBar.ButtonEnabled("Imprime") = True
            mskDataCompetencia.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            mskDataCompetencia.Enabled = False
            TxtNmArquivo0.Text = "C" & Year(CDate("01/" & mskDataCompetencia.FormattedText)) & Format6(Month(CDate("01/" & mskDataCompetencia.FormattedText)), "00", 0, 0) & ".P" & Format6(Month(CDate("01/" & mskDataCompetencia.FormattedText)), "00", 0, 0)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Makes sure the settings table exists and holds a row: the CREATE TABLE runs under On Error
    ''' Resume Next, so it fails quietly when the table is already there. An empty table is seeded
    ''' with zeros; otherwise the saved cesta code, text code and flag are loaded into the form and
    ''' their descriptions refreshed.
    ''' </summary>
    Private Sub CriaTabelaInstalacaoContaCheque()
        On Error Resume Next
        glbSQL = "CREATE TABLE InstalacaoCchequePMPP ("
        glbSQL = glbSQL & "cdVerbaCesta SMALLINT,"
        glbSQL = glbSQL & "cdTextoMSG SMALLINT,"
        glbSQL = glbSQL & "inImprimeMsgFuncionario SMALLINT)"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snExecute, glbPlataforma)
        glbSQL = "select * from InstalacaoCchequePMPP"
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snSnapShot, glbPlataforma)

        If glbSnapShot.EOF Then
            glbSQL = "Insert into InstalacaoCchequePMPP(cdVerbaCesta,cdTextoMSG,inImprimeMsgFuncionario) values (0,0,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snExecute, glbPlataforma) Then
                Exit Sub
            End If
        Else
            mskcdVerbaCesta.Text = glbSnapShot.Item("cdVerbaCesta").Value
            mskcdTexto.Text = glbSnapShot.Item("cdTextoMSG").Value
            chkImprimeMsgFunc.Value = glbSnapShot.Item("inImprimeMsgFuncionario").Value
            ldldsTexto.Caption = BuscaDescricao("Texto", mskcdTexto.Text, "cdTexto", "nmtexto", "")
            lbldsVerba.Caption = Procuraverba(mskcdVerbaCesta.Text, "D")
        End If

        glbSnapShot.Close()


    End Sub

    ''' <summary>
    ''' Lays numeric text over a mask: "." and "-" in the mask are copied, while "#", "X" and "A"
    ''' each take the next input character. Input "12345" with mask "##.###" gives "12.345". Copying
    ''' stops at a space in the input or at the end of the input, and a trailing "." is dropped, so
    ''' "12 " with the same mask gives "12" instead of "12.".
    ''' </summary>
    Private Function EditaMascara(ByVal parCampoNaoEditado As Object, ByVal Mascara As Object) As String
        'Rotina que edita numericos de acordo com a mascara dada
        Dim Result As String
        Dim PosicaoParCampoNE As Short 'posicao corrente para o parametro (numero NAO Editado)
        Dim PosicaoMascara As Short 'posicao corrente para a mascara
        Dim cont As Short
        Result = ""
        PosicaoParCampoNE = 1
        PosicaoMascara = 1
        ' Input that already carries separators is unmasked first so it is not applied twice.
        If InStr(parCampoNaoEditado, ".") > 0 Or InStr(parCampoNaoEditado, "-") > 0 Then
            'se desformatado for zero tiro as letras, cartoes por exemplo(zero permitido no campo)
            parCampoNaoEditado = supTiraMascara(parCampoNaoEditado, cont)
        End If

        Do
            If Mid(Mascara, PosicaoMascara, 1) = "." Then
                Result = Result & "."
                PosicaoMascara = PosicaoMascara + 1
            ElseIf Mid(Mascara, PosicaoMascara, 1) = "-" Then
                Result = Result & "-"
                PosicaoMascara = PosicaoMascara + 1
            Else
                If InStr("#XA", Mid(Mascara, PosicaoMascara, 1)) > 0 Then
                    If Mid(parCampoNaoEditado, PosicaoParCampoNE, 1) = " " Then
                        Exit Do
                    End If
                    Result = Result & Mid(parCampoNaoEditado, PosicaoParCampoNE, 1)
                    PosicaoParCampoNE = PosicaoParCampoNE + 1
                    ' The end of the input ends the loop even if the mask still has positions
                    ' left.
                    If PosicaoParCampoNE > Len6(parCampoNaoEditado) Then
                        Exit Do
                    End If
                    PosicaoMascara = PosicaoMascara + 1
                End If
            End If
            If PosicaoMascara > Len6(Mascara) Then Exit Do
        Loop

        If Strings.Right(Result, 1) = "." Then
            Result = Strings.Left(Result, Len6(Result) - 1)
        End If
        EditaMascara = Result
    End Function

    ''' <summary>
    ''' Order matters: the competência must be set before the file name and LimpaForm parse it, and
    ''' the saved settings are loaded before the form is cleared.
    ''' </summary>
    Private Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Me)
            Me.Icon = mdiPrincipal.Icon

            supTornaLabelTransparente(Me)

            supAtribuiPermissaoBotoes(Me)
            mskDataCompetencia.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
            ' dtAte starts as the current payroll month, which funMontaSQLCadastro compares
            ' against glbDtRef.
            dadosSelecaoFuncionario.dtAte = mskDataCompetencia.Text
            TxtNmArquivo0.Text = "C" & Year(CDate("01/" & mskDataCompetencia.FormattedText)) & Format6(Month(CDate("01/" & mskDataCompetencia.FormattedText)), "00", 0, 0) & ".P" & Format6(Month(CDate("01/" & mskDataCompetencia.FormattedText)), "00", 0, 0)

            CriaTabelaInstalacaoContaCheque()

            LimpaForm()

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Saves the cesta code, text code and flag back to the settings table; the UPDATE has no
    ''' WHERE, so every row of the table is set, and any error is skipped through Resume Next.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        On Error GoTo salvindo_instalacao
        glbSQL = "Update InstalacaoCchequePMPP "
        glbSQL = glbSQL & " set cdVerbaCesta =" & Val(mskcdVerbaCesta.Text)
        glbSQL = glbSQL & ", cdTextoMSG =" & Val(mskcdTexto.Text)
        glbSQL = glbSQL & ", inImprimeMsgFuncionario =" & chkImprimeMsgFunc.Value
        If CBool(supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snExecute, glbPlataforma)) Then Exit Sub
        Exit Sub
salvindo_instalacao:
        Resume Next
    End Sub
    ''' <summary>
    ''' Builds the employee query and, as side effects, turns on inIncluiDemitidos, defaults the
    ''' organogram to the principal one, stores the lotação mask and prefix length, and creates a
    ''' work table when dtAte's month differs from glbDtRef or cedência or função filtering is on.
    ''' The ORDER BY groups by lotação prefix when a grouping level is set, then sorts by name or by
    ''' matrícula.
    ''' </summary>
    Private Function funMontaSQLCadastro() As String
        ' monta sql em funcionario ou tabela de trabalho; depende de parametros.
        Dim result As String
        Dim locNivelMaisBaixo As Short

        result = ""
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"

        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
        locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        ' The lowest level is the larger of the totalization and page-break levels; levels 2 and 3
        ' give 3.
        If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
            locNivelMaisBaixo = dadosSelecaoFuncionario.nrNivelTotalizacao
        Else
            locNivelMaisBaixo = dadosSelecaoFuncionario.nrNivelSaltoPagina
        End If

        LocTamanhoMascara = 0

        ' The prefix length is the length of the lotação code built down to that lowest level.
        If locNivelMaisBaixo > 0 Then 'tamanho da lotacao no nivel da totalizacao
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelMaisBaixo))
        End If

        'identifica se e necessaria WORK. Caso afirmativo, cria WORK e elimina da
        'SelacaoFuncionario a data de funcao e cedencia.
        locTabelaWork = "Funcionario"

        If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' The work table name is "Work" followed by Timer6() formatted with six digits.
            locTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        'monta sql com campos de cadastro que serao usados no pgto.
        result = "SELECT  "
        result = result & "Funcionario.DtAdmissao, Pessoa.cdPessoa, Pessoa.dtNascimento, Pessoa.nrPis, "
        result = result & "Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.cdTipoContaCorrente,"
        result = result & "Funcionario.cdVinculoEmpregaticio, Funcionario.cdCargo, "
        result = result & "Funcionario.NrBancoContaCorrente, Funcionario.NrAgenciaContaCorrente,"
        result = result & "Funcionario.NrContaCorrente, Funcionario.dgContaCorrente,"
        result = result & "Funcionario.cdEstruturaSalarial, Funcionario.cdGrupoFaixaSalarial, Funcionario.nrSequenciaFaixa,"
        result = result & "Pessoa.Nmfuncionario, Pessoa.NrCPF, Cargo.dsCargo, Funcionario.TpPagamento,"
        result = result & "Lotacao.cdLotacao, Lotacao.nmLotacao, "
        result = result & "Lotacao.cdLocal, Empresa.NmEmpresa, "
        result = result & "Empresa.NaEmpresa, Empresa.NrInscricao, VinculoEmpregaticio.dsVinculoEmpregaticio "
        result = result & "FROM Funcionario, Empresa, Pessoa, Lotacao, Cargo, VinculoEmpregaticio"
        result = result & " WHERE Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        result = result & " and Lotacao.cdLocal = Funcionario.CdLocal "
        result = result & " and Pessoa.CdPessoa = Funcionario.CdPessoa  "
        result = result & " and Cargo.cdCargo = Funcionario.cdCargo"
        result = result & " and VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio"
        locTabelaWork = "Funcionario"
        ' Same condition as the one that created the work table, so the cadastro SQL is rewritten
        ' only when a work table was made.
        If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            result = subTabWorkFuncionarioSubstituicao(locTabelaWork, result)
        End If

        ' Filters from the selection parameters are appended before the ORDER BY clause.
        result = result & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
        result = result & " ORDER BY "

        If locNivelMaisBaixo > 0 Then
            ' Ordering by the code prefix keeps employees of the same lotação at the grouping
            ' level together.
            result = result & " left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
        End If

        ' "A" orders alphabetically by name; any other value orders by matrícula and contrato.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            result = result & " Pessoa.nmFuncionario, Funcionario.cdMatricula, Funcionario.sqContrato "
        Else
            result = result & " Funcionario.cdMatricula, Funcionario.sqContrato "
        End If
        funMontaSQLCadastro = result

    End Function

    ''' <summary>
    ''' Clears tipo de cálculo and rebuilds the file name from the competência, which must hold a
    ''' valid MM/yyyy or CDate raises an error.
    ''' </summary>
    Private Sub LimpaForm()
        mskTipoCalculo.Text = ""
        lblTipoCalculo.Caption = ""
        TxtNmArquivo0.Text = "C" & CStr(Year(CDate("01/" & mskDataCompetencia.FormattedText))) & Format6(Month(CDate("01/" & mskDataCompetencia.FormattedText)), "00", 0, 0) & ".P" & Format6(Month(CDate("01/" & mskDataCompetencia.FormattedText)), "00", 0, 0)

    End Sub

    ''' <summary>
    ''' Focus is sent back to the text code field on entering it.
    ''' </summary>
    Private Sub mskcdTexto_Enter() Handles mskcdTexto.Enter

        Try

            supVoltaCampo(mskcdTexto)


        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' After validation the text description is refreshed for the code entered.
    ''' </summary>
    Private Sub mskcdTexto_Leave() Handles mskcdTexto.Leave

        Try

            If supValidaCampo(mskcdTexto) = False Then Exit Sub

            ldldsTexto.Caption = BuscaDescricao("Texto", mskcdTexto.Text, "cdTexto", "nmtexto", "")

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' After validation the cesta verba description is refreshed for the code entered.
    ''' </summary>
    Private Sub mskcdVerbaCesta_Leave() Handles mskcdVerbaCesta.Leave

        Try

            If supValidaCampo(mskcdVerbaCesta) = False Then Exit Sub

            lbldsVerba.Caption = Procuraverba(mskcdVerbaCesta.Text, "D")

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' An empty competência is filled with the payroll reference month on entry.
    ''' </summary>
    Private Sub mskDataCompetencia_Enter() Handles mskDataCompetencia.Enter
        Try

            If mskDataCompetencia.Text = "" Then
                mskDataCompetencia.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The competência must be filled, form a valid date as the first of its month, and not be
    ''' later than glbDtRef.
    ''' </summary>
    Private Sub mskDataCompetencia_Leave() Handles mskDataCompetencia.Leave

        Try

            If supValidaCampo(mskDataCompetencia) = False Then Exit Sub

            If mskDataCompetencia.Text = "" Then
                supSMsgBox("Campo com conteúdo obrigatório", vbCritical)
                supVoltaCampo(mskDataCompetencia)
                Exit Sub
            End If

            If Not IsDate6("01/" & mskDataCompetencia.Text) Then
                supSMsgBox("Data Inválida", vbCritical)
                supVoltaCampo(mskDataCompetencia)
                Exit Sub
            End If

            ' Both dates are compared as yyyy/mm/dd strings, whose text order matches date order.
            If Format6("01/" & mskDataCompetencia.Text, "yyyy/mm/dd", 0, 0) > Format6(glbDtRef, "yyyy/mm/dd", 0, 0) Then
                supSMsgBox("Data Maior que Data Folha", vbCritical)
                supVoltaCampo(mskDataCompetencia)
            End If


        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' An empty or zero tipo de cálculo defaults to 9 and focus moves on, which triggers the Leave
    ''' validation.
    ''' </summary>
    Private Sub mskTipoCalculo_Enter() Handles mskTipoCalculo.Enter

        Try

            If Val(mskTipoCalculo.Text) = 0 Then
                mskTipoCalculo.Text = "9"
                SendKeys("{TAB}", False)
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Accepts only a tipo de cálculo present in TipoCalculo, shows its description and then
    ''' rebuilds the sequência list for it.
    ''' </summary>
    Private Sub mskTipoCalculo_Leave() Handles mskTipoCalculo.Leave
        Dim Sql2000 As DAORecordset

        Try

            If supValidaCampo(mskTipoCalculo) = False Then Exit Sub
            If supCampoPreenchido(mskTipoCalculo) = False Then Exit Sub

            glbSQL = "Select * from TipoCalculo where cdTipoCalculo = " & Val(mskTipoCalculo.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snSnapShot, glbPlataforma, Sql2000) Then Exit Sub

            If (Sql2000.EOF = True) Then
                supSMsgBox("Tipo de Calculo não cadastrado !!!", vbInformation)
                supVoltaCampo(mskTipoCalculo)
                Sql2000.Close()
                Exit Sub
            End If

            lblTipoCalculo.Caption = Sql2000.Item("dsTipoCalculo").Value
            Sql2000.Close()

            VerificaSeqHabilitacao()


        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Maps accented letters to their plain base letter, "º" to O and "ª" to A, turns characters
    ''' outside codes 32 to 126 into spaces and upper-cases the result. "Ação" followed by a tab
    ''' gives "ACAO ".
    ''' </summary>
    Private Function TiraAcentuacao(ByVal pLinha As Object)
        Dim CarComErro, Result As String
        Dim Ctr As Short
        CarComErro = ""
        Result = ""
        For Ctr = 1 To Len6(pLinha)
            ' The On Error Resume Next that follows replaces this handler, so errors inside the
            ' loop are skipped rather than reported.
            On Error GoTo erro
            On Error Resume Next
            CarComErro = Mid(pLinha, Ctr, 1)
            Select Case CarComErro
                Case "á", "à", "â", "ä", "ã"
                    'Processa caso a variável contenha o valor dígitado.
                    GoTo Acentuacao0
                Case "Á", "À", "Â", "Ä", "Ã"
                    GoTo Acentuacao1
                Case "é", "è", "ê", "ë"
                    GoTo Acentuacao2
                Case "É", "È", "Ê", "Ë"
                    GoTo Acentuacao3
                Case "í", "ì", "î", "ï"
                    GoTo Acentuacao4
                Case "Í", "Ì", "Î", "Ï"
                    GoTo Acentuacao5
                Case "ó", "ò", "ô", "ö", "õ"
                    GoTo Acentuacao6
                Case "Ó", "Ò", "Ô", "Ö", "Õ"
                    GoTo Acentuacao7
                Case "ú", "ù", "û", "ü"
                    GoTo Acentuacao8
                Case "Ú", "Ù", "Û", "Ü"
                    GoTo Acentuacao9
                Case "ý", "ÿ"
                    GoTo Acentuacao10
                Case "Ý"
                    GoTo Acentuacao11
                Case "ç"
                    GoTo Acentuacao12
                Case "Ç"
                    GoTo Acentuacao13
                Case "ñ"
                    GoTo Acentuacao14
                Case "Ñ"
                    GoTo Acentuacao15
                Case "º"
                    GoTo Acentuacao16
                Case "ª"
                    GoTo Acentuacao17
                Case Else
                    GoTo ValChar
            End Select

Acentuacao0:
            CarComErro = "A"
            GoTo Resultado

Acentuacao1:
            CarComErro = "A"
            GoTo Resultado

Acentuacao2:
            CarComErro = "E"
            GoTo Resultado

Acentuacao3:
            CarComErro = "E"
            GoTo Resultado

Acentuacao4:
            CarComErro = "I"
            GoTo Resultado

Acentuacao5:
            CarComErro = "I"
            GoTo Resultado

Acentuacao6:
            CarComErro = "O"
            GoTo Resultado

Acentuacao7:
            CarComErro = "O"
            GoTo Resultado

Acentuacao8:
            CarComErro = "U"
            GoTo Resultado

Acentuacao9:
            CarComErro = "U"
            GoTo Resultado

Acentuacao10:
            CarComErro = "Y"
            GoTo Resultado

Acentuacao11:
            CarComErro = "Y"
            GoTo Resultado

Acentuacao12:
            CarComErro = "C"
            GoTo Resultado

Acentuacao13:
            CarComErro = "C"
            GoTo Resultado

Acentuacao14:
            CarComErro = "N"
            GoTo Resultado

Acentuacao15:
            CarComErro = "N"
            GoTo Resultado

Acentuacao16:
            CarComErro = "O"
            GoTo Resultado

Acentuacao17:
            CarComErro = "A"
            GoTo Resultado

' Characters with codes 32 to 126 are kept as they are; anything else becomes a space.
ValChar:
            If Asc(CarComErro) > 31 And Asc(CarComErro) < 127 Then
                'intervalo até 31 são considerados caracteres
                GoTo Resultado
                'de controle(cr,memo,backspace,etc) que devem ser tirados.
            Else
                CarComErro = " "
            End If

' Every path appends exactly one character, so the result has the same length as the input.
Resultado:
            Result = Result & CarComErro
        Next Ctr
        TiraAcentuacao = UCase(Result)
        Exit Function
erro:
        supSMsgBox("Ocorreu um erro na conversão da acentuação!", vbCritical)
        Exit Function
    End Function

    Private Sub TxtNmArquivo0_Leave() Handles TxtNmArquivo0.Leave

        Try

            supValidaCampo(TxtNmArquivo0)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the sequência combo with 1 up to a count: for tipo 8 the highest SqHabilitacao stored
    ''' for the competência, for tipo 3 two, and otherwise one; a maximum of 3 gives items 1, 2 and
    ''' 3. A NULL maximum keeps the count at 1, and a failed query leaves the combo as it was.
    ''' </summary>
    Private Sub VerificaSeqHabilitacao()
        Dim Rst As DAORecordset
        Dim qte, i As Short

        qte = 1

        If mskTipoCalculo.Text = "8" Then

            glbSQL = "SELECT max (SqHabilitacao) as MaiorSq"
            glbSQL = glbSQL & " FROM HabilitacaoCalculo "
            glbSQL = glbSQL & " where DtCompetencia = #" & Format6("01/" & mskDataCompetencia.Text, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and TpCalculo = " & mskTipoCalculo.Text

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snSnapShot, glbPlataforma, Rst) = True Then
                If Not IsNull(Rst.Item("maiorsq").Value) Then
                    qte = Rst.Item("maiorsq").Value
                End If
                Rst.Close()
            Else
                Exit Sub
            End If

        ElseIf mskTipoCalculo.Text = "3" Then
            qte = 2
        End If

        ' The list is emptied first so entries from an earlier tipo de cálculo do not remain.
        cboSqCalculo.Clear()
        cboSqCalculo.ListIndex = -1

        For i = 1 To qte
            cboSqCalculo.AddItem(i, -1)
            cboSqCalculo.ListIndex = i - 1
        Next i
        ' The first sequência is selected after filling, whatever the count.
        cboSqCalculo.ListIndex = 0

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Label13 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label13_000})
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
