' Builds a fixed-width payslip export file for one competence month, calculation type and
' habilitation sequence. The Imprime button opens the employee list built by funMontaSQLCadastro.
' For each employee, ClassificaVerbas fills LocVerbas, and the file then gets a 419-character type
' 0 header and one 62-character type 1 line per pay item. Header amounts come from a second
' FichaFinanceira query over a fixed set of verba codes plus the basket verba typed on screen.
' Type, month and sequence must be set before printing; mskTipoCalculo_Leave rebuilds the sequence
' list, and Form_Load and Form_Unload read and write a one-row settings table.
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Form class on frmBase; its module-level fields carry state between the selection, item
''' classification and file-writing routines, so the order of those calls matters.
''' </summary>
Friend Class frmArquivoContracheque13
    Inherits frmBase

    ''' <summary>
    ''' Selection criteria filled by frmSeleciona in cmdSeleciona_Click; funMontaSQLCadastro reads
    ''' it and also overwrites inIncluiDemitidos and a zero cdOrganograma, and the print loop uses
    ''' its cdOrganograma to get the lotação mask.
    ''' </summary>
    Dim dadosSelecaoFuncionario As Seleciona

    Dim LocSqlCadastro As String

    ''' <summary>
    ''' Employee recordset opened in sbbButtonBar_Imprime; ClassificaVerbas reads cdMatricula and
    ''' sqContrato from its current row, so it has to be positioned on a valid row before that call.
    ''' </summary>
    Dim snpSelecao As DAORecordset
    ''' <summary>
    ''' Recordset filled by funQtdDependentesIR; it is closed there when the query returned a row.
    ''' </summary>
    Dim snpWk As DAORecordset

    ''' <summary>
    ''' Set by funMontaSQLCadastro from the chosen organogram; LocTamanhoMascara holds the length of
    ''' the lotação prefix used in ORDER BY, 0 when no totalization or page-break level was chosen.
    ''' </summary>
    Dim locMascara As String
    Dim LocTamanhoMascara As Short
    ''' <summary>
    ''' Output buffer shared by both record types: reset to 419 spaces for a header and 62 for an
    ''' item line, then filled with Mid statements, which replace characters in place without
    ''' changing the length, so long values are cut at the field width and short ones leave the
    ''' padding spaces.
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
    ''' Pay items of the current employee, rebuilt by ClassificaVerbas: campo1 category, campo2
    ''' verba code, campo3 short description, campo4 monthly value, campo5 reference type, campo6
    ''' complement. Element 0 stays empty, so items start at 1 and UBound6 equals the item count.
    ''' </summary>
    Dim LocVerbas() As typQualquer

    ''' <summary>
    ''' Name of the table the employee selection reads from; after the print loop it is compared
    ''' with "Funcionario" to decide whether a work table is deleted.
    ''' </summary>
    Dim locTabelaWork As Object
    ''' <summary>
    ''' Twelve month names, each padded to exactly 9 characters, so month m starts at position
    ''' (m-1)*9+1; e.g. month 3 starts at 19 and Trim of the 9 characters gives "Marco".
    ''' </summary>
    Const MESES = "Janeiro  FevereiroMarco    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Label13 = New VB6ControlArray(Of SULabel)(New SULabel() {Label13_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Counts the dependents of person PPessoa and, separately, those with cdGrauDependencia 21, 22
    ''' or 23, returning both as two-digit numbers joined by @; e.g. 3 dependents of which 1 matches
    ''' give "03@01". Returns an empty string when the query cannot be opened.
    ''' </summary>
    Private Function BuscaDep(PPessoa) As String
        ' -------------------------------------------------------------------------------
        Dim snpDependente As DAORecordset
        Dim ilContCriancas As Short
        Dim ilConDep As Short
        ' -------------------------------------------------------------------------------
        BuscaDep = ""

        glbSQL = "Select * from Dependente"
        ' PPessoa is appended unquoted, so it has to be numeric for the SQL to parse.
        glbSQL &= " where cdPessoa =" & PPessoa
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpDependente) Then
            Exit Function
        End If


        Do While Not snpDependente.EOF
            ilConDep += 1
            ' Every row adds to the dependent total; only the three grade codes also add to the
            ' second count.
            If (snpDependente![cdGrauDependencia].Value = 21) Or (snpDependente![cdGrauDependencia].Value = 22) Or (snpDependente![cdGrauDependencia].Value = 23) Then
                ilContCriancas += 1
            End If
            snpDependente.MoveNext()
        Loop
        BuscaDep = Format6(ilConDep, "00") & "@" & Format6(ilContCriancas, "00")

        snpDependente.Close()
    End Function


    'Busca o local de trabalho pai do pais
    Private Function BuscaNivelLotacao(PLocal, POrganograma, PNivel, Pdescricao)
        ' -------------------------------------------------------------------------------
        Dim snpBuscaNivelSuperior As DAORecordset
        Dim vlCdLotacao As String
        ' -------------------------------------------------------------------------------
        vlCdLotacao = ""
        ' The result stays a single space unless the ancestor lotação is found and Pdescricao is
        ' "A", in which case its cdLotacao is returned.
        BuscaNivelLotacao = " "

        ' The first query finds the lotação of local PLocal in organogram POrganograma, joined to
        ' Organograma so the organogram's mask is available on the same row.
        glbSQL = "Select * from Lotacao, Organograma"
        glbSQL &= " where Lotacao.cdOrganograma =" & POrganograma

        ' rotina que vai em buscar em niveis superiores um pai
        glbSQL &= " and cdLocal = " & PLocal
        glbSQL = glbSQL & " and Organograma.cdOrganograma = Lotacao.cdOrganograma"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpBuscaNivelSuperior) Then
            Exit Function
        End If

        If Not snpBuscaNivelSuperior.EOF Then
            ' The stored code is masked with the organogram's mask, passed with PNivel to
            ' supRetornaNNiveisMascara and unmasked again; the result becomes the LIKE pattern for
            ' the second query.
            vlCdLotacao = supEditaMascara(snpBuscaNivelSuperior![cdLotacao].Value, snpBuscaNivelSuperior("Organograma.dsmascara").Value)
            vlCdLotacao = supRetornaNNiveisMascara(vlCdLotacao, PNivel)
            vlCdLotacao = supTiraMascara(vlCdLotacao, glbSQL)
            'Monta a Sql
            glbSQL = "Select * from Lotacao"
            ' Single quotes are doubled so the code stays a valid SQL literal; the second query
            ' reuses snpBuscaNivelSuperior and also requires nrNivel to equal PNivel.
            glbSQL = glbSQL & " where cdLotacao like '" & Replace(vlCdLotacao, "'", "''") & "'"
            glbSQL &= " and nrNivel = " & PNivel

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpBuscaNivelSuperior) Then
                Exit Function
            End If

            ' rotina que faz retornar o pai ou o nome
            If Not snpBuscaNivelSuperior.EOF Then
                If Pdescricao = "A" Then
                    BuscaNivelLotacao = snpBuscaNivelSuperior![cdLotacao].Value
                End If
            End If

        End If
        snpBuscaNivelSuperior.Close()

    End Function

    ''' <summary>
    ''' Returns -1 (VB True) when PVerba has a row in InstalacaoDependente, and 0 when it has none
    ''' or the query cannot be opened.
    ''' </summary>
    Private Function BuscaVerba(PVerba) As Short
        ' --------------------------------------------------------------------------
        Dim snpVerba As DAORecordset
        ' ----------------------------------------------------------------------
        BuscaVerba = 0

        glbSQL = "select * from InstalacaoDependente"
        glbSQL &= " where cdVerba =" & PVerba
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpVerba) Then
            Exit Function
        End If

        If Not snpVerba.EOF Then
            BuscaVerba = -1
        End If
        snpVerba.Close()

    End Function

    ''' <summary>
    ''' Returns the IRRF dependent count stored as vlComplemento of one FichaFinanceira verba for
    ''' the screen's month and type: verba 1197 for type 3, 1299 for types 5 to 7 and 1158 for all
    ''' others. Returns 0 when the query fails, finds no row or finds a null value.
    ''' </summary>
    Private Function funQtdDependentesIR(locMatricula As Object, locSqcontrato As Double) As Short
        Dim locDtCompetencia As Object

        ' The competence field holds mm/yyyy, so prefixing "01/" gives the first day of that
        ' month, the value every FichaFinanceira query in this form compares dtCompetencia with.
        locDtCompetencia = CDate6("01/" & mskDataCompetencia.FormattedText)

        glbSQL = " Select vlComplemento from FichaFinanceira "
        glbSQL = glbSQL & " where FichaFinanceira.cdMatricula = " & locMatricula
        glbSQL = glbSQL & " and FichaFinanceira.sqContrato = " & locSqcontrato
        ' The date is formatted mm/dd/yyyy between # signs, the date literal form of DAO SQL, so
        ' the day/month order of the session settings does not change the comparison.
        glbSQL = glbSQL & " and DtCompetencia = #" & Format6(locDtCompetencia, "mm/dd/yyyy") & "#"

        glbSQL = glbSQL & " and tpCalculo = " & mskTipoCalculo.Text

        ' The habilitation sequence filter applies only to types 5 through 10; for other types
        ' rows of every sequence match.
        If (mskTipoCalculo.Text = "8") Or (mskTipoCalculo.Text = "9") Or (mskTipoCalculo.Text = "10") Or (mskTipoCalculo.Text = "5") Or (mskTipoCalculo.Text = "6") Or (mskTipoCalculo.Text = "7") Then
            glbSQL = glbSQL & " and sqHabilitacao = " & cboSqCalculo.Text
        End If
        If mskTipoCalculo.Text = "3" Then
            glbSQL = glbSQL & " and CdVerba = 1197 "
        ElseIf (mskTipoCalculo.Text = "5") Or (mskTipoCalculo.Text = "6") Or (mskTipoCalculo.Text = "7") Then
            glbSQL = glbSQL & " and CdVerba = 1299 "
        Else
            glbSQL = glbSQL & " and CdVerba = 1158 "
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk) Then
            Exit Function
        End If

        If snpWk.EOF Then
            funQtdDependentesIR = 0
        Else
            ' Val keeps the leading numeric part of the complement text, e.g. "02" gives 2, which
            ' the caller prints as a two-digit field.
            If Not IsNull(snpWk![vlComplemento].Value) Then
                funQtdDependentesIR = Val(snpWk![vlComplemento].Value)
            End If
            snpWk.Close()
        End If
    End Function

    Private Sub cboSqCalculo_Enter() Handles cboSqCalculo.Enter
        Try

            ' An empty sequence defaults to 1 when the combo gets focus.
            If cboSqCalculo.Text = "" Then
                cboSqCalculo.Text = "1"
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cboSqCalculo_Leave() Handles cboSqCalculo.Leave

        Try

            'Delimita o cálculo normal
            If cboSqCalculo.Text = "" Then
                supSMsgBox("Sequencia de Habilitação não informada !!", 16)
                supVoltaCampo(cboSqCalculo)
                Exit Sub
            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Private Sub chkImprimeMsgFunc_Leave() Handles chkImprimeMsgFunc.Leave
        Try

            supValidaCampo(chkImprimeMsgFunc)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the current snpSelecao employee's FichaFinanceira rows for the screen's month, type
    ''' and sequence, limited to verbas linked to process type 3. It copies them into LocVerbas
    ''' grouped by category in the order P, V, D, F. Within a group, rows keep the query order of
    ''' sqCategoria then verba code, and rows of any other category are left out. If the query
    ''' cannot be opened the routine exits before the ReDim, so LocVerbas keeps its previous
    ''' contents.
    ''' </summary>
    Private Sub ClassificaVerbas()
        ' -------------------------------------------------------------------------------
        Dim snpVerbas As DAORecordset
        ' -------------------------------------------------------------------------------

        glbSQL = "Select FichaFinanceira.*, Verba.dsAbreviada, Verba.tpCategoria, Verba.tpReferencia from Verba,FichaFinanceira,VerbaTipoProcesso"
        glbSQL = glbSQL & " where FichaFinanceira.cdMatricula =  " & snpSelecao![cdMatricula].Value
        glbSQL = glbSQL & " and FichaFinanceira.sqContrato = " & snpSelecao![sqContrato].Value
        glbSQL = glbSQL & " AND FichaFinanceira.dtCompetencia = #" & Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " and tpCalculo = " & mskTipoCalculo.Text
        ' Val turns the combo text into a number, so an empty combo compares with sequence 0 here.
        glbSQL = glbSQL & " AND FichaFinanceira.sqHabilitacao = " & Val(cboSqCalculo.Text)
        glbSQL = glbSQL & " and FichaFinanceira.cdVerba = VerbaTipoProcesso.cdVerba "
        glbSQL = glbSQL & " and Verba.CdVerba = FichaFinanceira.cdVerba"
        glbSQL = glbSQL & " and VerbaTipoProcesso.cdVerba = Verba.CdVerba "
        glbSQL = glbSQL & " and VerbaTipoProcesso.cdTipoProcesso = 3 "
        glbSQL = glbSQL & " order by sqCategoria, Verba.cdVerba"
        ' ----------------------------------------------------------------------------

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpVerbas) Then
            Exit Sub
        End If

        ' Index 0 stays unused and each kept row grows the array by one, so UBound6 ends equal to
        ' the item count; e.g. 2 P rows and 3 D rows give UBound6 5, and no matching rows leave it
        ' at 0.
        ReDim LocVerbas(0)
        'Guarda a BP
        If Not snpVerbas.EOF Then
            While Not snpVerbas.EOF
                If snpVerbas![TpCategoria].Value = "P" Then
                    ReDim Preserve LocVerbas(UBound6(LocVerbas) + 1)
                    LocVerbas(UBound6(LocVerbas)).campo1 = snpVerbas![TpCategoria].Value
                    LocVerbas(UBound6(LocVerbas)).campo2 = snpVerbas![cdverba].Value
                    LocVerbas(UBound6(LocVerbas)).campo3 = snpVerbas![dsAbreviada].Value
                    LocVerbas(UBound6(LocVerbas)).campo4 = snpVerbas![VlMensal].Value
                    LocVerbas(UBound6(LocVerbas)).campo5 = snpVerbas![TpReferencia].Value
                    LocVerbas(UBound6(LocVerbas)).campo6 = snpVerbas![vlComplemento].Value
                End If
                snpVerbas.MoveNext()
            End While
            ' The recordset is rewound so the next pass can scan all rows again for the next
            ' category.
            snpVerbas.MoveFirst()

            'Guarda a BV
            While Not snpVerbas.EOF
                If snpVerbas![TpCategoria].Value = "V" Then
                    ReDim Preserve LocVerbas(UBound6(LocVerbas) + 1)
                    LocVerbas(UBound6(LocVerbas)).campo1 = snpVerbas![TpCategoria].Value
                    LocVerbas(UBound6(LocVerbas)).campo2 = snpVerbas![cdverba].Value
                    LocVerbas(UBound6(LocVerbas)).campo3 = snpVerbas![dsAbreviada].Value
                    LocVerbas(UBound6(LocVerbas)).campo4 = snpVerbas![VlMensal].Value
                    LocVerbas(UBound6(LocVerbas)).campo5 = snpVerbas![TpReferencia].Value
                    LocVerbas(UBound6(LocVerbas)).campo6 = snpVerbas![vlComplemento].Value
                End If
                snpVerbas.MoveNext()
            End While
            snpVerbas.MoveFirst()

            'Guarda as VD
            While Not snpVerbas.EOF
                If snpVerbas![TpCategoria].Value = "D" Then
                    ReDim Preserve LocVerbas(UBound6(LocVerbas) + 1)
                    LocVerbas(UBound6(LocVerbas)).campo1 = snpVerbas![TpCategoria].Value
                    LocVerbas(UBound6(LocVerbas)).campo2 = snpVerbas![cdverba].Value
                    LocVerbas(UBound6(LocVerbas)).campo3 = snpVerbas![dsAbreviada].Value
                    LocVerbas(UBound6(LocVerbas)).campo4 = snpVerbas![VlMensal].Value
                    LocVerbas(UBound6(LocVerbas)).campo5 = snpVerbas![TpReferencia].Value
                    LocVerbas(UBound6(LocVerbas)).campo6 = snpVerbas![vlComplemento].Value
                End If
                snpVerbas.MoveNext()
            End While
            snpVerbas.MoveFirst()

            'Guarda a as PP
            While Not snpVerbas.EOF
                If snpVerbas![TpCategoria].Value = "F" Then
                    ReDim Preserve LocVerbas(UBound6(LocVerbas) + 1)
                    LocVerbas(UBound6(LocVerbas)).campo1 = snpVerbas![TpCategoria].Value
                    LocVerbas(UBound6(LocVerbas)).campo2 = snpVerbas![cdverba].Value
                    LocVerbas(UBound6(LocVerbas)).campo3 = snpVerbas![dsAbreviada].Value
                    LocVerbas(UBound6(LocVerbas)).campo4 = snpVerbas![VlMensal].Value
                    LocVerbas(UBound6(LocVerbas)).campo5 = snpVerbas![TpReferencia].Value
                    LocVerbas(UBound6(LocVerbas)).campo6 = snpVerbas![vlComplemento].Value
                End If
                snpVerbas.MoveNext()
            End While

        End If
        snpVerbas.Close()

    End Sub

    ''' <summary>
    ''' Writes the export file. It checks the type and month, replaces or keeps an existing file,
    ''' opens the employee selection, then writes a numbered header and its item lines for each
    ''' employee that has at least one classified item. Employees without items produce no lines and
    ''' do not advance locNrSequencia. After the file check, errors are routed to
    ''' sbbButtonBar_Imprime_Err.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim snpVerba As DAORecordset
        Dim locQtdDiasFaltas As Double
        Dim locValorProvento As Double
        Dim locValorDesconto As Double
        Dim locSalarioBrutoAtual As Double
        Dim locValorVBFGTS As Double
        Dim locValorVPP As Double
        Dim locValorFGTS As Double
        Dim locSomaVB As Double
        Dim locValorAvisoPrevio As Double

        Dim locValorVerbaCesta As Double 'Valor da verba de cesta básica informada na tela

        Dim i As Short
        Dim locNrSequencia As Short

        Dim locNmArquivo As String = ""
        Dim locSqlSelecao As String = ""
        Dim locMascaraLotacao As String = ""
        Dim locTesto As String = ""
        Dim locTexto2 As String = ""
        Dim locNrCep As String = ""

        'Verifica campos obrigatório. TIPO DE CALCULO
        If Not supCampoPreenchido(mskTipoCalculo) Then
            Exit Sub
        End If

        'Verifica campos obrigatório. DATA COMPETENCIA 
        If Not supCampoPreenchido(mskDataCompetencia) Then
            Exit Sub
        End If

        'Verifica se arquivo existe e deleta o existente
        On Error Resume Next
        locNmArquivo = Dir6(TxtNmArquivo0.Text)

        If locNmArquivo <> "" Then
            ' A form Tag of #DIRETO# overwrites without asking; otherwise a Yes/No question (36 =
            ' vbYesNo + vbQuestion) lets the user recreate the file or go back to the file name
            ' field.
            If ((Me.Tag = "#DIRETO#")) Then
                Kill(TxtNmArquivo0.Text)
            Else
                If supFMsgBox("M0025 - Arquivo " & TxtNmArquivo0.Text & " já existe. Deseja recriá-lo?", 36, 0) = MsgBoxResult.Yes Then
                    Kill(TxtNmArquivo0.Text)
                Else
                    supVoltaCampo(TxtNmArquivo0)
                    Exit Sub
                End If
            End If
        End If

        On Error GoTo sbbButtonBar_Imprime_Err

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        pnlExecucao.Visible = True
        pnlExecucao.Caption = "Aguarde.... Selecionando Funcionários"
        pnlExecucao.Refresh()

        glbcdOrganogramaPrincipal = BuscaOrganogramaPrincipal()

        ' The selection SQL depends on dadosSelecaoFuncionario and may also create a work table
        ' through funMontaSQLCadastro, so this call has to follow cmdSeleciona_Click.
        locSqlSelecao = funMontaSQLCadastro()

        If Not supCreateRecordset(locSqlSelecao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpSelecao) Then
            Exit Sub
        End If

        ' With no employees selected the routine stops before the output file is opened, so an
        ' existing file that was deleted above is not recreated.
        If snpSelecao.EOF Then
            supSMsgBox("Não existem dados para impressão", 48)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Val(mskcdTexto.Text) > 0 Then
            BuscaDescricao("Texto", mskcdTexto.Text, "cdTexto", "dstexto", "")
        End If

        ' File number 1 stays open for the whole loop; it is closed after the loop or in the error
        ' handler when supVerificaErro returns 2.
        FileOpen6(1, Trim(TxtNmArquivo0.Text), OpenMode.Output)

        Do While Not snpSelecao.EOF

            pnlExecucao.Caption = snpSelecao![cdMatricula].Value & " - " & snpSelecao![nmFuncionario].Value
            ClassificaVerbas()

            ' UBound6 0 means ClassificaVerbas kept no item for this employee, so no header or
            ' item lines are written and the sequence is not advanced.
            If UBound6(LocVerbas) <> 0 Then

                ' A header is 419 characters wide, and each field is written at a fixed 1-based
                ' position with Mid.
                locLinha = Space(419)

                ' The header sequence counts only employees that produce lines, formatted as five
                ' digits at positions 2 to 6.
                locNrSequencia += 1

                ' The accumulators are cleared for each employee so amounts from the previous
                ' employee are not printed again.
                locQtdDiasFaltas = 0
                locValorProvento = 0
                locValorDesconto = 0
                locSalarioBrutoAtual = 0
                locValorVBFGTS = 0
                locValorVPP = 0
                locValorFGTS = 0
                locSomaVB = 0
                locValorVerbaCesta = 0

                '9340  	Quais verbas compõem o FGTS
                glbSQL = "Select * from FichaFinanceira "
                ' Fetches this employee's rows for the month, type and sequence, limited to the
                ' listed verba codes. The OR list opens with a parenthesis before 1155 and closes
                ' after 3120, so 3120 has to stay last and the optional basket verba falls inside
                ' the parentheses.
                glbSQL = glbSQL & " where cdMatricula = " & snpSelecao![cdMatricula].Value
                glbSQL = glbSQL & " and sqContrato = " & snpSelecao![sqContrato].Value
                glbSQL = glbSQL & " and DtCompetencia = #" & Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy") & "#"

                glbSQL = glbSQL & " and tpCalculo = " & mskTipoCalculo.Text
                ' The sequence is appended exactly as typed, which relies on cboSqCalculo_Leave
                ' having refused an empty value.
                glbSQL = glbSQL & " and sqHabilitacao = " & cboSqCalculo.Text

                glbSQL = glbSQL & " and (CdVerba = 1155 "     'FGTS
                glbSQL = glbSQL & " or CdVerba = 1157"        '13SL FGTS
                glbSQL = glbSQL & " or CdVerba = 1156"        'FGTS RESCIS
                glbSQL = glbSQL & " or CdVerba = 1013"        'FGTS s/ PLR 1.013 Coparticipação - 10/07/2008
                glbSQL = glbSQL & " or CdVerba = 1118"        '10% FGTS S/ Férias
                glbSQL = glbSQL & " or CdVerba = 1117"        'FGTS 10% S/13Âº Salario
                glbSQL = glbSQL & " or CdVerba = 1130"        'FGTS s/ PLR 13 SL 1.130 Coparticipação -  20/08/2008
                glbSQL = glbSQL & " or CdVerba = 3174"        '10% FGTS S/ 13Âº Salario sobre férias
                glbSQL = glbSQL & " or CdVerba = 3121"        '10% FGTS S/Aviso Prévio Indenizado
                glbSQL = glbSQL & " or CdVerba = 1129"        'FGTS sobre variável NÃO incidente per capita 1.129
                glbSQL = glbSQL & " or CdVerba = 3180"        'Demonstrar a Vb 3180 FGTS s/ férias a pagar na data de HJ
                glbSQL = glbSQL & " or CdVerba = 3181"        'Demonstrar a Vb 3181 FGTS s/ férias PAGAS no Mês
                glbSQL = glbSQL & " or CdVerba = 3236"        'FGTS s/ férias a Pagar num Período Cedência
                glbSQL = glbSQL & " or CdVerba = 3164"        'FGTS sobre o cumprido da férias do vinculado no Pblico Ings BM

                'Verba de cesta básica informada na tela
                If Val(mskcdVerbaCesta.Text) > 0 Then
                    ' Val keeps only the numeric value of the field, and the code is added only
                    ' when it is positive.
                    glbSQL = glbSQL & " or CdVerba = " & Val(mskcdVerbaCesta.Text)
                End If
                glbSQL = glbSQL & " or CdVerba = 3120)"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpVerba) Then
                    Exit Sub
                End If

                ' Each fetched row feeds one accumulator. The 1118, 1117, 1130 and 1129 amounts
                ' are summed into locValorFGTS, and 3180, 3181, 3236 and 3164 into locSomaVB.
                ' Every other recognized code replaces its variable, so the last row seen for that
                ' code wins.
                While Not snpVerba.EOF

                    If snpVerba![cdverba].Value = 1155 Then  'VALOR BASE DO FGTS
                        locValorProvento = CDbl(snpVerba![VlMensal].Value)
                    ElseIf snpVerba![cdverba].Value = 1157 Then   'Valor Base de Calculo 13SL FGTS
                        locQtdDiasFaltas = CDbl(snpVerba![VlMensal].Value)
                    ElseIf snpVerba![cdverba].Value = 1156 Then     'Valor Base de Calculo FGTS RESCIS
                        locValorDesconto = CDbl(snpVerba![VlMensal].Value)
                    ElseIf snpVerba![cdverba].Value = 1013 Then    ' VALOR FGTS s/ PLR 1.013 Coparticipação - 10/07/2008
                        locValorVBFGTS = CDbl(snpVerba![VlMensal].Value)
                    ElseIf snpVerba![cdverba].Value = 3174 Then    '10% FGTS S/ 13Âº Salario sobre férias
                        locSalarioBrutoAtual = CDbl(snpVerba![VlMensal].Value)
                    ElseIf (snpVerba![cdverba].Value = 1118) Or (snpVerba![cdverba].Value = 1117) Or (snpVerba![cdverba].Value = 1130) Or (snpVerba![cdverba].Value = 1129) Then
                        'SOMANDO AS VERBAS (1118 1117 1130 1129) AO VALOR FGTS
                        locValorFGTS = locValorFGTS + snpVerba![VlMensal].Value
                    ElseIf (snpVerba![cdverba].Value = 3180) Or (snpVerba![cdverba].Value = 3181) Or (snpVerba![cdverba].Value = 3236) Or (snpVerba![cdverba].Value = 3164) Then
                        'Soma da verba 3180 FGTS s/ férias a pagar na data de hj.
                        'Soma da verba 3236 FGTS s/ férias a Pagar num Período Cedência
                        'Soma da verba 3181 FGTS s/ férias  PAGAS no Mês.
                        'Soma da verba 3164 FGTS sobre o cumprido da férias do vinculado no Pblico Ings BM.
                        locSomaVB = locSomaVB + snpVerba![VlMensal].Value
                    ElseIf snpVerba![cdverba].Value = 3120 Then
                        locValorVPP = CDbl(snpVerba![VlMensal].Value)
                    ElseIf snpVerba![cdverba].Value = 3121 Then    ' VALOR DO INSS S/ Aviso Prévio Indenizado
                        locValorAvisoPrevio = CDbl(snpVerba![VlMensal].Value)
                    ElseIf snpVerba![cdverba].Value = Val(mskcdVerbaCesta.Text) Then    'Captura a Verba entrada na interface da Cesta Básica
                        locValorVerbaCesta = CDbl(snpVerba![VlMensal].Value)

                    End If

                    snpVerba.MoveNext()
                End While

                snpVerba.Close()

                'Verifica mensagem
                If chkImprimeMsgFunc.Value <> 0 Then
                    glbSQL = "Select * from FuncionarioMensagem"
                    glbSQL &= " where cdMatricula =" & snpSelecao![cdMatricula].Value
                    glbSQL &= " and sqContrato =" & snpSelecao![sqContrato].Value
                    glbSQL = glbSQL & " and dtValidade <= #" & Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy") & "#"

                    ' Calls without a recordset argument leave their result in glbSnapShot, which
                    ' the salary band and bank lookups also use, so each use is closed before the
                    ' next such query.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                        Exit Sub
                    Else
                        If Not glbSnapShot.EOF Then
                            If glbSnapShot![cdTexto].Value > 0 Then
                                BuscaDescricao("Texto", glbSnapShot![cdTexto].Value, "cdTexto", "dstexto", "")
                            Else
                                locTexto2 = glbSnapShot![dsMensagem].Value
                            End If
                        End If

                        glbSnapShot.Close()

                    End If
                End If

                'Tipo de Registro
                Mid(locLinha, 1, 1) = "0"

                'Sequência
                Mid(locLinha, 2, 5) = Format6(locNrSequencia, "00000")

                'Codigo da Matricula
                Mid(locLinha, 7, 7) = Format6(snpSelecao![cdMatricula].Value, "0000000")

                'Sequencia de Contrato
                Mid(locLinha, 14, 2) = Format6(snpSelecao![sqContrato].Value, "00")

                'Nome do Funcionário  
                Mid(locLinha, 16, 30) = snpSelecao![nmFuncionario].Value

                'Cargo
                Mid(locLinha, 46, 30) = snpSelecao![dsCargo].Value

                'Faixa Salarial
                Mid(locLinha, 76, 15) = ProcuraSalarioFaixa(CShort(snpSelecao![cdEstruturaSalarial].Value), CShort(snpSelecao![cdGrupoFaixaSalarial].Value), CShort(snpSelecao![nrSequenciaFaixa].Value))

                'Lotaação
                'Organograma com maskara
                locMascaraLotacao = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

                'Procura o código da Lotação
                glbSQL = "Select cdLotacao From Lotacao"
                ' The employee's local can have lotação codes at several levels; ordering by
                ' nrNivel descending puts the deepest level in the first row, which is the one
                ' read below.
                glbSQL = glbSQL & " Where cdLocal = " & snpSelecao![cdlocal].Value
                glbSQL = glbSQL & " ORDER BY nrNivel DESC"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
                    Exit Sub
                End If

                'Secretaria
                locTesto = supRetornaNNiveisMascara(locMascaraLotacao, 2)

                ' The mask is cut to 2 levels and the deepest code is passed with it to
                ' supDesceNivelMascara; Right drops the first character, and Mid fits what remains
                ' into the 2-character Secretaria field.
                glbItemSelect = supDesceNivelMascara(snpWork![cdLotacao].Value, locTesto)
                Mid(locLinha, 91, 2) = Strings.Right(glbItemSelect, Len6(glbItemSelect) - 1)


                'Ptres
                locTesto = supRetornaNNiveisMascara(locMascaraLotacao, 3)

                glbItemSelect = supDesceNivelMascara(snpWork![cdLotacao].Value, locTesto)
                ' The level-3 result goes whole into the 6-character Ptres field at positions 93
                ' to 98, cut by Mid if longer.
                Mid(locLinha, 93, 6) = glbItemSelect


                'depto
                locTesto = supRetornaNNiveisMascara(locMascaraLotacao, 4)

                glbItemSelect = supDesceNivelMascara(snpWork![cdLotacao].Value, locTesto)
                ' The level-4 result loses its first three characters before filling the
                ' 3-character department field at positions 99 to 101.
                Mid(locLinha, 99, 3) = Strings.Right(glbItemSelect, Len6(glbItemSelect) - 3)


                ' snpWork is closed here because it is reopened for the address lookup further
                ' down.
                snpWork.Close()

                'Local
                Mid(locLinha, 102, 30) = snpSelecao![nmLotacao].Value

                'CPF
                Mid(locLinha, 132, 11) = snpSelecao![nrCPF].Value

                'Mês/Ano de Competência
                Mid(locLinha, 143, 15) = Trim(Mid(MESES, ((Month(CDate("01/" & mskDataCompetencia.FormattedText)) - 1) * 9) + 1, 9)) & "/" & Year(CDate("01/" & mskDataCompetencia.FormattedText))

                'Banco
                If snpSelecao![NrBancoContaCorrente].Value > 0 Then

                    ' Bank name and agency are filled only when the employee has a positive bank
                    ' number and a matching Banco/Agencia row exists; otherwise positions 158 to
                    ' 188 stay blank.
                    glbSQL = "Select * from Banco, Agencia"
                    glbSQL = glbSQL & " where Banco.nrBanco =" & snpSelecao![NrBancoContaCorrente].Value
                    glbSQL = glbSQL & " and Agencia.nrBanco = Banco.nrBanco"
                    glbSQL = glbSQL & " and Agencia.nrAgencia =" & snpSelecao![NrAgenciaContaCorrente].Value

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                        Exit Sub
                    Else
                        If Not glbSnapShot.EOF Then
                            Mid(locLinha, 158, 25) = glbSnapShot![NmBanco].Value

                            ' The agency number is followed by "-" and its digit only when
                            ' dgAgencia is not blank; e.g. agency 1234 with digit 5 gives
                            ' "1234-5", exactly the 6 characters of the field.
                            Mid(locLinha, 183, 6) = glbSnapShot![NrAgencia].Value & If(Trim(glbSnapShot![dgAgencia].Value) <> "", "-" & glbSnapShot![dgAgencia].Value, "")

                        End If

                        glbSnapShot.Close()

                    End If

                End If

                'Conta
                Mid(locLinha, 189, 12) = snpSelecao![NrContaCorrente].Value

                ' The account digit takes the 2 characters right after the 12-character account
                ' number.
                Mid(locLinha, 201, 2) = snpSelecao![dgContaCorrente].Value

                'Logradouro
                Mid(locLinha, 203, 35) = ProcuraLogradouro(snpSelecao![cdPais].Value, snpSelecao![cdUF].Value, snpSelecao![cdMunicipio].Value, snpSelecao![cdLogradouro].Value)

                'Número da Residência
                Mid(locLinha, 238, 5) = TrataNulo(snpSelecao![nrEndereco].Value, "S")

                'Complemento
                Mid(locLinha, 242, 20) = TrataNulo(snpSelecao![dsComplLogradouro].Value, "S")

                'Procura o código do Bairro e CEP do Banco de Dados
                glbSQL = "select cdBairro, cdCep from enderecopessoa"
                glbSQL = glbSQL & " Where cdPessoa = " & snpSelecao![cdPessoa].Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork) Then
                    Exit Sub
                End If

                ' Bairro and CEP come from enderecopessoa; when the person has no address row, the
                ' CEP is written as "0" and ProcuraBairro is called with bairro 0.
                If Not snpWork.EOF Then

                    ' If several address rows exist, only the first row's values are used.
                    locNrCep = snpWork![cdCep].Value

                    'Bairro
                    Mid(locLinha, 262, 30) = ProcuraBairro(snpSelecao![cdPais].Value, snpSelecao![cdUF].Value, snpSelecao![cdMunicipio].Value, snpWork![cdBairro].Value)
                Else
                    locNrCep = "0"

                    'Bairro
                    Mid(locLinha, 262, 30) = ProcuraBairro(snpSelecao![cdPais].Value, snpSelecao![cdUF].Value, snpSelecao![cdMunicipio].Value, 0)
                End If

                snpWork.Close()

                'Cidade
                Mid(locLinha, 292, 25) = ProcuraMunicipio(snpSelecao![cdPais].Value, snpSelecao![cdUF].Value, snpSelecao![cdMunicipio].Value)

                'UF
                Mid(locLinha, 317, 2) = ProcuraUF(snpSelecao![cdPais].Value, snpSelecao![cdUF].Value)

                'CEP
                Mid(locLinha, 319, 8) = locNrCep

                'Dependente IRRF
                Mid(locLinha, 327, 2) = Format6(funQtdDependentesIR(snpSelecao![cdMatricula].Value, CDbl((snpSelecao![sqContrato].Value))), "00")

                'Salário
                glbItemSelect = funFormataValor(locSalarioBrutoAtual, 2)
                ' Amounts are right-aligned in 12-character fields by left-padding with spaces;
                ' e.g. an 8-character formatted value gets 4 leading spaces. Each value has to
                ' format to 12 characters or fewer, because Space does not accept a negative
                ' count. The Salário field receives the verba 3174 amount held in
                ' locSalarioBrutoAtual.
                Mid(locLinha, 329, 12) = Space(12 - Len6(glbItemSelect)) & glbItemSelect

                'Total Proventos
                glbItemSelect = funFormataValor(locValorProvento + locQtdDiasFaltas, 2)
                ' Total Proventos is the 1155 amount plus the 1157 amount held in
                ' locQtdDiasFaltas; e.g. 1000.00 and 83.33 print as the formatted value of
                ' 1083.33.
                Mid(locLinha, 341, 12) = Space(12 - Len6(glbItemSelect)) & glbItemSelect

                'Total Descontos
                glbItemSelect = funFormataValor(locValorDesconto, 2)
                ' Total Descontos carries the verba 1156 amount held in locValorDesconto.
                Mid(locLinha, 353, 12) = Space(12 - Len6(glbItemSelect)) & glbItemSelect

                'Base FGTS
                glbItemSelect = funFormataValor(locSomaVB, 2)
                ' Base FGTS receives locSomaVB, the sum of the 3180, 3181, 3236 and 3164 amounts.
                Mid(locLinha, 365, 12) = Space(12 - Len6(glbItemSelect)) & glbItemSelect

                'Valor FGTS
                glbItemSelect = funFormataValor(locValorFGTS, 2)
                ' Valor FGTS receives the summed 1118, 1117, 1130 and 1129 amounts.
                Mid(locLinha, 377, 12) = Space(12 - Len6(glbItemSelect)) & glbItemSelect

                'Base IRRF Folha
                glbItemSelect = funFormataValor(locValorVPP, 2)
                ' Base IRRF Folha receives the verba 3120 amount held in locValorVPP.
                Mid(locLinha, 389, 12) = Space(12 - Len6(glbItemSelect)) & glbItemSelect

                'Líquido
                glbItemSelect = funFormataValor(locValorVBFGTS, 2)
                ' Líquido receives the verba 1013 amount held in locValorVBFGTS.
                Mid(locLinha, 401, 12) = Space(12 - Len6(glbItemSelect)) & glbItemSelect

                ' The header is written before its items, so each group of type 1 lines follows
                ' the type 0 record of the same employee.
                FilePrintLine6(1, locLinha)

                'Verbas
                For i = 1 To UBound6(LocVerbas)

                    ' Item lines are 62 characters; matrícula and contract repeat the header's
                    ' values so each line can be matched to its employee without relying on file
                    ' order.
                    locLinha = Space(62)

                    'Tipo de Registro
                    Mid(locLinha, 1, 1) = "1"

                    'Codigo da Matricula
                    Mid(locLinha, 2, 7) = Format6(snpSelecao![cdMatricula].Value, "0000000")

                    'Sequencia de Contrato
                    Mid(locLinha, 9, 2) = Format6(snpSelecao![sqContrato].Value, "00")

                    'Categoria
                    Mid(locLinha, 11, 1) = LocVerbas(i).campo1

                    'Referência
                    Mid(locLinha, 12, 1) = LocVerbas(i).campo5

                    'Cod Verba
                    Mid(locLinha, 13, 4) = Format6(LocVerbas(i).campo2, "0000")

                    'Descrição
                    Mid(locLinha, 17, 26) = LocVerbas(i).campo3

                    'Valor
                    glbItemSelect = funFormataValor(LocVerbas(i).campo4, 2)
                    ' The item value is right-aligned in 12 characters the same way as the header
                    ' amounts.
                    Mid(locLinha, 43, 12) = Space(12 - Len6(glbItemSelect)) & glbItemSelect

                    'Complemento da Verba
                    Mid(locLinha, 55, 8) = LocVerbas(i).campo6

                    FilePrintLine6(1, locLinha)

                Next

            End If

            snpSelecao.MoveNext()
        Loop

        ' A work table is deleted through subTabWorkFuncionarioDelecao only when locTabelaWork
        ' names something other than the Funcionario table.
        If locTabelaWork <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(locTabelaWork)
        End If

        pnlExecucao.Caption = "Fim Processo"
        pnlExecucao.Visible = False

        ' The file is closed before the preview is offered, so the viewer opens a complete file.
        FileClose6(1)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        snpSelecao.Close()

        If supFMsgBox("Visualização do Arquivo!", 36, 0) = MsgBoxResult.Yes Then
            supVisualizacaoRelatorio(True, TxtNmArquivo0.Text)
        End If

        ' Clearing the form resets the type and rebuilds the default file name, so the next run
        ' starts from a new type choice.
        supLimpaForm(Me)

        Exit Sub

sbbButtonBar_Imprime_Err:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, and 2
        ' clears the form and closes file 1.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                FileClose6(1)
        End Select
    End Sub

    ''' <summary>
    ''' Returns cdFaixaSalarial of the SalarioFaixa row for the given structure, group and sequence,
    ''' or an empty string when no row exists or the query fails; the result travels through
    ''' glbSnapShot, which is closed before returning.
    ''' </summary>
    Public Function ProcuraSalarioFaixa(PcdEstruturaSalarial As Short, PGrupoFaixaSalarial As Short, PSequenciaFaixa As Short) As String

        ProcuraSalarioFaixa = ""

        glbSQL = "Select SalarioFaixa.* FROM SalarioFaixa "
        glbSQL = glbSQL & " Where cdEstruturaSalarial = " & PcdEstruturaSalarial
        glbSQL = glbSQL & " and cdGrupoFaixaSalarial = " & PGrupoFaixaSalarial
        glbSQL = glbSQL & " and nrSequenciaFaixa = " & PSequenciaFaixa

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            ProcuraSalarioFaixa = glbSnapShot![cdFaixaSalarial].Value

        End If
        glbSnapShot.Close()

    End Function
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            ' Routes the extra toolbar buttons by name: "Seleciona" opens the employee selection
            ' and "Layout" writes the layout description; other names are ignored.
            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
                Case "Layout"
                    cmdLayout_Click()
            End Select


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
    Private Sub mskTipoCalculo_ButtonClick() Handles mskTipoCalculo.ButtonClick
        Try
            DoEvents6()
            ' Opens the TipoCalculo lookup. A chosen code is copied into the field, and
            ' glbItemSelect is cleared so a later lookup does not reuse it. A TAB is then sent to
            ' move focus on.
            ConsultaTabela("TipoCalculo", "")
            supVoltaCampo(mskTipoCalculo)
            If glbItemSelect <> "" Then
                mskTipoCalculo.Text = glbItemSelect
                glbItemSelect = Null6
                SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub mskcdTexto_ButtonClick() Handles mskcdTexto.ButtonClick
        Try
            DoEvents6()
            ' Same lookup pattern for the message text code: the chosen code is copied in, the
            ' shared selection is cleared and focus moves on.
            ConsultaTabela("Texto", "")
            supVoltaCampo(mskcdTexto)

            If glbItemSelect <> "" Then
                mskcdTexto.Text = glbItemSelect
                glbItemSelect = Null6
                SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub mskcdVerbaCesta_ButtonClick() Handles mskcdVerbaCesta.ButtonClick
        Try
            DoEvents6()
            ' Same lookup pattern for the basket verba code, which the print routine adds to the
            ' FGTS query.
            ConsultaTabela("Verba", "")
            supVoltaCampo(mskcdVerbaCesta)

            If glbItemSelect <> "" Then
                mskcdVerbaCesta.Text = glbItemSelect
                glbItemSelect = Null6
                SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Writes a static description of both record layouts to Layout.txt in the current directory
    ''' and offers to preview it. The text is fixed, so it has to be edited by hand whenever the
    ''' positions written in sbbButtonBar_Imprime change; it uses file number 1, the same number as
    ''' the export.
    ''' </summary>
    Private Sub cmdLayout_Click()
        Try

            FileOpen6(1, "Layout.txt", OpenMode.Output)


            FilePrintLine6(1, "Layout do Arquivo ")
            FilePrintLine6(1, " ")
            FilePrintLine6(1, "------------------")
            FilePrintLine6(1, "Tipo de Registro 0")
            FilePrintLine6(1, "------------------")
            FilePrintLine6(1, "Início   Fim       Conteúdo")
            FilePrintLine6(1, "   001   001       Tipo de Registro(0)")
            FilePrintLine6(1, "   002   006       Sequência")
            FilePrintLine6(1, "   007   012       Matrícula")
            FilePrintLine6(1, "   013   013       Dígito da Matrícula")
            FilePrintLine6(1, "   014   015       Sequência de Contrato")
            FilePrintLine6(1, "   016   045       Nome")
            FilePrintLine6(1, "   046   075       Cargo")
            FilePrintLine6(1, "   076   090       Faixa Salarial")
            FilePrintLine6(1, "   091   092       Secretaria")
            FilePrintLine6(1, "   093   098       Ptres")
            FilePrintLine6(1, "   099   101       Depto")
            FilePrintLine6(1, "   102   131       Local de Trabalho")
            FilePrintLine6(1, "   132   142       CPF")
            FilePrintLine6(1, "   143   157       Mês/Ano de Competência")
            FilePrintLine6(1, "   158   182       Banco")
            FilePrintLine6(1, "   183   188       Agência")
            FilePrintLine6(1, "   189   200       Nro Conta Corrente")
            FilePrintLine6(1, "   201   202       Dígito Conta Corrente")
            FilePrintLine6(1, "   203   237       Logradouro")
            FilePrintLine6(1, "   238   241       Número da Residência")
            FilePrintLine6(1, "   242   261       Complemento")
            FilePrintLine6(1, "   262   291       Bairro")
            FilePrintLine6(1, "   292   316       Cidade")
            FilePrintLine6(1, "   317   318       UF")
            FilePrintLine6(1, "   319   326       CEP")
            FilePrintLine6(1, "   327   328       Dependente IRRF")
            FilePrintLine6(1, "   329   340       Salário")
            FilePrintLine6(1, "   341   352       Total Proventos")
            FilePrintLine6(1, "   353   364       Total Descontos")
            FilePrintLine6(1, "   365   376       Base FGTS")
            FilePrintLine6(1, "   377   388       Valor FGTS")
            FilePrintLine6(1, "   389   400       Base IRRF Folha")
            FilePrintLine6(1, "   401   412       Líquido")
            FilePrintLine6(1, "")
            FilePrintLine6(1, "------------------")
            FilePrintLine6(1, "Tipo de Registro 1")
            FilePrintLine6(1, "------------------")
            FilePrintLine6(1, "Início   Fim       Conteúdo")
            FilePrintLine6(1, "   001   001       Tipo de Registro(1)")
            FilePrintLine6(1, "   002   007       Matrícula")
            FilePrintLine6(1, "   008   008       Dígito da Matrícula")
            FilePrintLine6(1, "   009   010       Sequência de Contrato")
            FilePrintLine6(1, "   011   011       Categoria da Verba")
            FilePrintLine6(1, "   012   012       Referência da Verba")
            FilePrintLine6(1, "   013   016       Cód. da Verba")
            FilePrintLine6(1, "   017   042       Descrição da Verba")
            FilePrintLine6(1, "   043   054       Valor da Verba")
            FilePrintLine6(1, "   055   062       Complemento da Verba")

            FileClose6(1)


            If supFMsgBox("Visualização do Arquivo!", 36, 0) = MsgBoxResult.Yes Then
                supVisualizacaoRelatorio(True, "Layout.txt")
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            ' Clears the type and rebuilds the file name, then returns focus to the type field.
            LimpaForm()
            supVoltaCampo(mskTipoCalculo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdSeleciona_Click()
        Try
            ' Selection options are set before the selection form is shown, so the user sees the
            ' demitted, cedência, função and other-screen choices.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            sbbButtonBar.ButtonEnabled("Imprime") = True
            ' The competence month is taken from the selection's dtDe and the field is locked, so
            ' later validation on that field cannot change it.
            mskDataCompetencia.Text = Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy")
            mskDataCompetencia.Enabled = False

            ' The file name is "C", the four-digit year and two-digit month, then ".P" and the
            ' month again; e.g. month 03 gives "C" & year & "03.P03".
            TxtNmArquivo0.Text = "C" & Year(CDate("01/" & mskDataCompetencia.FormattedText)) & Format6(Month(CDate("01/" & mskDataCompetencia.FormattedText)), "00") & ".P" & Format6(Month(CDate("01/" & mskDataCompetencia.FormattedText)), "00")

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Makes sure InstalacaoCchequePMPP exists and holds one settings row. CREATE TABLE runs under
    ''' On Error Resume Next so an existing table does not stop the routine. A missing row is
    ''' inserted with zeros; an existing row fills the basket verba, text code and message checkbox,
    ''' together with their descriptions.
    ''' </summary>
    Private Sub CriaTabelaInstalacaoContaCheque()
        On Error Resume Next
        glbSQL = "CREATE TABLE InstalacaoCchequePMPP ("
        glbSQL = glbSQL & "cdVerbaCesta SMALLINT,"
        glbSQL = glbSQL & "cdTextoMSG SMALLINT,"
        glbSQL = glbSQL & "inImprimeMsgFuncionario SMALLINT)"

        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
        Else
            ' On SQL Server, the DAO TableDefs collection is refreshed so it includes the table
            ' just created.
            If glbPlataforma = TipoBanco.SQLServer Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

        glbSQL = "select * from InstalacaoCchequePMPP"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
        End If

        ' An empty table gets a zero row and the code jumps to fim to close the snapshot, leaving
        ' the screen fields as they were.
        If glbSnapShot.EOF Then
            glbSQL = "Insert into InstalacaoCchequePMPP(cdVerbaCesta,cdTextoMSG,inImprimeMsgFuncionario) values (0,0,0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                Exit Sub
            Else
                GoTo fim
            End If

        Else

            mskcdVerbaCesta.Text = glbSnapShot![cdVerbaCesta].Value
            mskcdTexto.Text = glbSnapShot![cdTextoMSG].Value
            chkImprimeMsgFunc.Value = glbSnapShot![inImprimeMsgFuncionario].Value

            'retorno a descrição do código digitado
            ldldsTexto.Caption = BuscaDescricao("Texto", mskcdTexto.Text, "cdTexto", "nmtexto", "")
            lbldsVerba.Caption = Procuraverba(mskcdVerbaCesta.Text, "D")

        End If
fim:
        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Applies mask Mascara to a raw code: '.' and '-' in the mask are copied, and each '#', 'X' or
    ''' 'A' takes the next input character. It stops at a space in the input, at the end of the
    ''' input or at the end of the mask, and drops a final '.'. E.g. "12345" with "##.###.#" gives
    ''' "12.345", and "12 " with "##.###" gives "12." trimmed to "12".
    ''' </summary>
    Private Function EditaMascara(parCampoNaoEditado, Mascara) As String

        Dim I, J As Short
        Dim LocCont As Short

        EditaMascara = ""

        I = 1
        J = 1

        'Retira a Máscara
        If InStr(parCampoNaoEditado, ".") > 0 Or InStr(parCampoNaoEditado, "-") > 0 Then
            ' Input that already contains '.' or '-' is unmasked first, so re-applying a mask does
            ' not double the separators.
            parCampoNaoEditado = supTiraMascara(parCampoNaoEditado, LocCont)
        End If

        Do While True

            If Mid(Mascara, J, 1) = "." Then
                EditaMascara &= "."
                J = J + 1
            ElseIf Mid(Mascara, J, 1) = "-" Then
                EditaMascara &= "-"
                J = J + 1
            ElseIf InStr("#XA", Mid(Mascara, J, 1)) > 0 Then
                'Verifica se está no fim da linha
                If Mid(parCampoNaoEditado, I, 1) = " " Then
                    Exit Do
                End If

                'Começo a Editar
                EditaMascara &= Mid(parCampoNaoEditado, I, 1)
                I = I + 1

                If I > Len6(parCampoNaoEditado) Then
                    Exit Do
                End If
                J = J + 1
            End If
            If J > Len6(Mascara) Then
                Exit Do
            End If
        Loop

        'Retira o Ponto final
        If Strings.Right(EditaMascara, 1) = "." Then
            EditaMascara = Strings.Left(EditaMascara, Len6(EditaMascara) - 1)
        End If

    End Function

    Private Sub Form_Load()
        Try

            ' Standard form setup runs first so the permission and label settings apply before any
            ' field is filled.
            ajustaPropriedadesPadrao(Me)
            Me.Icon = mdiPrincipal.Icon
            supTornaLabelTransparente(Me)
            supAtribuiPermissaoBotoes(Me)

            ' The competence month starts at the payroll reference month and is also copied to the
            ' selection's end date, which funMontaSQLCadastro compares with glbDtRef to decide
            ' whether a work table is needed.
            mskDataCompetencia.Text = Format6(glbDtRef, "mm/yyyy")
            dadosSelecaoFuncionario.dtAte = mskDataCompetencia.Text
            TxtNmArquivo0.Text = "C" & Year(CDate("01/" & mskDataCompetencia.FormattedText)) & Format6(Month(CDate("01/" & mskDataCompetencia.FormattedText)), "00") & ".P" & Format6(Month(CDate("01/" & mskDataCompetencia.FormattedText)), "00")

            ' Saved settings are loaded before LimpaForm, which clears only the type, its
            ' description and the file name, so the loaded values stay on screen.
            CriaTabelaInstalacaoContaCheque()

            LimpaForm()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Saves the screen's basket verba, text code and message flag into the settings table. The
    ''' UPDATE has no WHERE clause, which fits the single row kept by
    ''' CriaTabelaInstalacaoContaCheque, and Val turns blank fields into 0. Errors are skipped with
    ''' Resume Next so closing the form goes on regardless.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        On Error GoTo Form_Unload_Err

        glbSQL = "Update InstalacaoCchequePMPP "
        glbSQL = glbSQL & " set cdVerbaCesta =" & Val(mskcdVerbaCesta.Text)

        glbSQL = glbSQL & ", cdTextoMSG =" & Val(mskcdTexto.Text)
        glbSQL = glbSQL & ", inImprimeMsgFuncionario =" & chkImprimeMsgFunc.Value
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            Exit Sub
        End If
        Exit Sub

Form_Unload_Err:
        Resume Next
    End Sub

    ''' <summary>
    ''' Builds the employee selection SQL from dadosSelecaoFuncionario. It joins the employee,
    ''' person, lotação, cargo and vínculo tables for the chosen organogram, appends the filter
    ''' returned by funSQLSelecao, and orders by lotação prefix when a level is set, then by name or
    ''' matrícula. It forces inIncluiDemitidos to "S" and falls back to the main organogram when
    ''' none was chosen.
    ''' </summary>
    Private Function funMontaSQLCadastro() As String


        Dim locCampos As String
        Dim I As Short


        locCampos = ""

        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"

        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        'Nome e máscara do organograma selecionado 
        locMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

        'Encontra o nivel máximo do Organograma
        I = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        LocTamanhoMascara = 0
        If I > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), I))
        End If

        locTabelaWork = "Funcionario"
        ' A work table is created when the selection's month differs from the payroll reference
        ' month or when cedência or função is selected.
        If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy")) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' The table name is "Work" followed by the value of Timer6 formatted to six digits.
            locTabelaWork = "Work" & Format6(Timer6(), "000000")
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        locCampos = "SELECT  "
        locCampos = locCampos & "Funcionario.DtAdmissao, Pessoa.cdPessoa, Pessoa.dtNascimento,"
        locCampos = locCampos & "Funcionario.cdMatricula, Funcionario.sqContrato, Funcionario.cdTipoContaCorrente,"
        locCampos = locCampos & "Funcionario.cdVinculoEmpregaticio, Funcionario.cdCargo, "
        locCampos = locCampos & "Funcionario.NrBancoContaCorrente, Funcionario.NrAgenciaContaCorrente,"
        locCampos = locCampos & "Funcionario.NrContaCorrente, Funcionario.dgContaCorrente, Funcionario.cdGrupoFaixaSalarial, Funcionario.nrSequenciaFaixa, Funcionario.cdEstruturaSalarial, "
        locCampos = locCampos & "Pessoa.Nmfuncionario, Pessoa.NrCPF, Pessoa.cdPais, Pessoa.cdUF, Pessoa.cdMunicipio, Pessoa.cdLogradouro, Pessoa.nrEndereco, Pessoa.dsComplLogradouro,  Cargo.dsCargo, Funcionario.TpPagamento,"
        locCampos = locCampos & "Lotacao.cdLotacao, Lotacao.nmLotacao, "
        locCampos = locCampos & "Lotacao.cdLocal, Empresa.NmEmpresa, "
        locCampos = locCampos & "Empresa.NaEmpresa, Empresa.NrInscricao, VinculoEmpregaticio.dsVinculoEmpregaticio "
        locCampos = locCampos & "FROM Funcionario, Empresa, Pessoa, Lotacao, Cargo, VinculoEmpregaticio"


        locCampos = locCampos & " WHERE Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        locCampos = locCampos & " and Lotacao.cdLocal = Funcionario.CdLocal "
        locCampos = locCampos & " and Pessoa.CdPessoa = Funcionario.CdPessoa  "
        locCampos = locCampos & " and Cargo.cdCargo = Funcionario.cdCargo"
        locCampos = locCampos & " and VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio"

        locTabelaWork = "Funcionario"
        ' The same condition decides whether subTabWorkFuncionarioSubstituicao rewrites the SQL
        ' before the selection filter is appended.
        If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy")) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            locCampos = subTabWorkFuncionarioSubstituicao(locTabelaWork, locCampos)
        End If

        locCampos = locCampos & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        locCampos = locCampos & " ORDER BY "

        If I > 0 Then
            ' left(cdLotacao, n) groups employees by the lotação prefix of the chosen level ahead
            ' of the name or matrícula ordering.
            locCampos = locCampos & " left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
        End If



        ' "A" sorts by employee name; any other value sorts by matrícula and contract.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            locCampos = locCampos & " Pessoa.nmFuncionario, Funcionario.cdMatricula, Funcionario.sqContrato "
        Else
            locCampos = locCampos & " Funcionario.cdMatricula, Funcionario.sqContrato "
        End If

        funMontaSQLCadastro = locCampos

    End Function
    Private Sub LimpaForm()


        ' The description label is cleared together with the type, so a stale description is not
        ' left on screen.
        mskTipoCalculo.Text = ""
        lblTipoCalculo.Caption = ""
        ' The file name is rebuilt from the current competence month using the same pattern as
        ' cmdSeleciona_Click and Form_Load.
        TxtNmArquivo0.Text = "C" & Year(CDate("01/" & mskDataCompetencia.FormattedText)) & Format6(Month(CDate("01/" & mskDataCompetencia.FormattedText)), "00") & ".P" & Format6(Month(CDate("01/" & mskDataCompetencia.FormattedText)), "00")

    End Sub

    Private Sub mskcdTexto_Enter() Handles mskcdTexto.Enter
        Try

            supVoltaCampo(mskcdTexto)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskcdTexto_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdTexto.KeyDown
        Try

            Select Case KeyCode
            End Select


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskcdTexto_Leave() Handles mskcdTexto.Leave
        Try

            ' The text description is looked up only after the field passes validation.
            If Not supValidaCampo((mskcdTexto)) Then
                Exit Sub
            End If

            ldldsTexto.Caption = BuscaDescricao("Texto", mskcdTexto.Text, "cdTexto", "nmtexto", "")

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskcdVerbaCesta_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdVerbaCesta.KeyDown
        Try

            Select Case KeyCode
            End Select


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskcdVerbaCesta_Leave() Handles mskcdVerbaCesta.Leave
        Try

            ' The basket verba description is shown only after the field passes validation.
            If Not supValidaCampo((mskcdVerbaCesta)) Then
                Exit Sub
            End If

            lbldsVerba.Caption = Procuraverba(mskcdVerbaCesta.Text, "D")

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskDataCompetencia_Enter() Handles mskDataCompetencia.Enter
        Try

            ' An empty month is filled with the payroll reference month when the field gets focus.
            If mskDataCompetencia.Text = "" Then
                mskDataCompetencia.Text = Format6(glbDtRef, "mm/yyyy")
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskDataCompetencia_Leave() Handles mskDataCompetencia.Leave
        Try

            ' The month must be filled, must form a valid date with "01/" in front, and must not
            ' be after the payroll reference month.
            If Not supValidaCampo((mskDataCompetencia)) Then
                Exit Sub
            End If

            'Verifica campos obrigatório. DATA COMPETENCIA 
            If mskDataCompetencia.Text = "" Then
                supSMsgBox("Campo com conteúdo obrigatório", 16)
                supVoltaCampo(mskDataCompetencia)
                Exit Sub
            End If

            If Not IsDate6("01/" & mskDataCompetencia.Text) Then
                supSMsgBox("Data Inválida", 16)
                supVoltaCampo(mskDataCompetencia)
                Exit Sub
            End If

            'Data da Folha
            If (Format6("01/" & mskDataCompetencia.Text, "yyyy/mm/dd") > Format6(glbDtRef, "yyyy/mm/dd")) Then
                supSMsgBox("Data Maior que Data Folha", 16)
                supVoltaCampo(mskDataCompetencia)
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskTipoCalculo_Enter() Handles mskTipoCalculo.Enter
        Try

            ' An empty or zero type is replaced by 9, and a TAB moves focus on.
            If Val(mskTipoCalculo.Text) = 0 Then
                mskTipoCalculo.Text = "9"
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskTipoCalculo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskTipoCalculo.KeyDown
        Try

            Select Case KeyCode
            End Select


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the type against TipoCalculo, shows its description and then rebuilds the
    ''' habilitation sequence list, so cboSqCalculo matches the type just accepted; an unknown type
    ''' returns focus to the field.
    ''' </summary>
    Private Sub mskTipoCalculo_Leave() Handles mskTipoCalculo.Leave
        Dim snpRegistro As DAORecordset
        Try

            If Not supValidaCampo((mskTipoCalculo)) Then
                Exit Sub
            End If

            'Verifica campos obrigatório. TIPO DE CALCULO
            If Not supCampoPreenchido(mskTipoCalculo) Then
                Exit Sub
            End If

            glbSQL = "Select * from TipoCalculo" & " where cdTipoCalculo = " & mskTipoCalculo.Text

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpRegistro) Then
                Exit Sub
            End If

            If snpRegistro.EOF Then
                supSMsgBox("Tipo de Calculo não cadastrado !!!", 64)
                supVoltaCampo(mskTipoCalculo)
                snpRegistro.Close()
                Exit Sub
            End If

            lblTipoCalculo.Caption = snpRegistro![dsTipoCalculo].Value
            snpRegistro.Close()

            VerificaSeqHabilitacao()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces accented Latin letters, ç, ñ and the ordinal signs º and ª with plain letters,
    ''' turns any other character outside codes 32 to 126 into a space, and returns the string
    ''' upper-cased. E.g. "Conceição nº" becomes "CONCEICAO NO".
    ''' </summary>
    Private Function TiraAcentuacao(pLinha) As Object

        Dim I As Short
        Dim locCaractere As String

        Dim locLinha As String

        locLinha = ""

        For I = 1 To Len6(pLinha)

            On Error GoTo TiraAcentuacao_Err
            On Error Resume Next

            locCaractere = Mid(pLinha, I, 1)

            Select Case locCaractere
                Case "á", "à", "â", "ä", "ã"
                    locCaractere = "A"

                Case "Á", "À", "Â", "Ä", "Ã"
                    locCaractere = "A"

                Case "é", "è", "ê", "ë"
                    locCaractere = "E"

                Case "É", "È", "Ê", "Ë"
                    locCaractere = "E"

                Case "í", "ì", "î", "ï"
                    locCaractere = "I"

                Case "Í", "Ì", "Î", "Ï"
                    locCaractere = "I"

                Case "ó", "ò", "ô", "ö", "õ"
                    locCaractere = "O"

                Case "Ó", "Ò", "Ô", "Ö", "Õ"
                    locCaractere = "O"

                Case "ú", "ù", "û", "ü"
                    locCaractere = "U"

                Case "Ú", "Ù", "Û", "Ü"
                    locCaractere = "U"

                Case "ý", "ÿ"
                    locCaractere = "Y"

                Case "Ý"
                    locCaractere = "Y"

                Case "ç"
                    locCaractere = "C"

                Case "Ç"
                    locCaractere = "C"

                Case "ñ"
                    locCaractere = "N"

                Case "Ñ"
                    locCaractere = "N"

                Case "º"
                    locCaractere = "O"

                Case "ª"
                    locCaractere = "A"

                Case Else
                    ' Printable ASCII characters are kept as they are, and control or other
                    ' non-ASCII characters become a space, so the output length equals the input
                    ' length.
                    If Asc(locCaractere) > 31 And Asc(locCaractere) < 127 Then

                    Else
                        locCaractere = " "

                    End If

            End Select

            locLinha = locLinha & locCaractere


        Next

        ' Upper-casing happens after the replacements, so the lower-case letters kept in the loop
        ' also come out in capitals.
        TiraAcentuacao = UCase(locLinha)
        Exit Function

TiraAcentuacao_Err:
        supSMsgBox("Ocorreu um erro na conversão da acentuação!", 16)

    End Function

    Private Sub TxtNmArquivo0_Leave() Handles TxtNmArquivo0.Leave
        Try

            'Valida se o campo está preenchido
            If Not supValidaCampo(TxtNmArquivo0) Then
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Fills cboSqCalculo with the numbers 1 to N. N is the highest SqHabilitacao in
    ''' HabilitacaoCalculo for type 8 and the month, 2 for type 3 and 1 for any other type. E.g. a
    ''' maximum of 3 gives entries 1, 2 and 3 with the first one selected. A null maximum for type 8
    ''' leaves N at 1.
    ''' </summary>
    Private Sub VerificaSeqHabilitacao()
        ' ---------------------------------------------------------------
        Dim snpHabilitacao As DAORecordset
        Dim liSeqConta As Short
        Dim liCont As Short
        ' ---------------------------------------------------------------
        liSeqConta = 1
        'Busca a maior sequência de habilitação
        If mskTipoCalculo.Text = "8" Then
            glbSQL = "SELECT max (SqHabilitacao) as MaiorSq"
            glbSQL &= " FROM HabilitacaoCalculo "
            ' The month is taken from the field text with "01/" in front, formatted as a DAO date
            ' literal the same way as the other queries.
            glbSQL &= " where DtCompetencia = #" & Format6("01/" & mskDataCompetencia.Text, "mm/dd/yyyy") & "#"
            glbSQL &= " and TpCalculo = " & mskTipoCalculo.Text

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpHabilitacao) Then
                Exit Sub
            Else
                If Not IsNull(snpHabilitacao![maiorsq].Value) Then
                    liSeqConta = snpHabilitacao![maiorsq].Value
                End If
                snpHabilitacao.Close()
            End If
        ElseIf mskTipoCalculo.Text = "3" Then
            liSeqConta = 2
        End If

        ' The list is emptied before refilling, so entries from a previously accepted type do not
        ' remain.
        cboSqCalculo.Clear()
        cboSqCalculo.ListIndex = -1

        'Carrega o combo com todas as habilitações do tipo de cálculo selecionado 
        For liCont = 1 To liSeqConta
            cboSqCalculo.AddItem(liCont, -1)
            cboSqCalculo.ListIndex = liCont - 1
        Next
        ' The first entry, sequence 1, ends up selected whatever the list length.
        cboSqCalculo.ListIndex = 0

    End Sub

End Class
