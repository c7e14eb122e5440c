' Handles variable payroll movements for an employee contract. It writes an audit trail by
' comparing the rows in MovimentoVariavel against a temporary table, which stands for the earlier
' state: rows found only in the current data are logged as inclusions, rows found only in the
' temporary data as exclusions, and field differences as alterations. It also fills the
' calculation-sequence combo from PeriodoConcessao and MovimentoVariavel, and validates the
' retification combo when focus leaves it. The methods share the snfLog/snfLog2 recordsets, the
' glfContador entry counter and the form's input controls.
Imports GP.DAO
Imports GP.Dominio
Imports GARMETIX.GP.Utils
Imports System.Drawing
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports VBLibrary, SULibrary, SUControls
Imports GP.Comum
Imports LayoutsESocial
Partial Public Class clrMovimentoVariavel
	Inherits SUControlador

    ''' <summary>
    ''' Declared WithEvents so their events can be handled here; cboInRetificacao_Leave compares the
    ''' newly focused control against several of them.
    ''' </summary>
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents cboSqCalculo2 As SUControls.ISUComboBox
    Public WithEvents cboSqCalculo As SUControls.ISUComboBox
    Public WithEvents cboInRetificacao As SUControls.ISUComboBox
    Public WithEvents mskcdVerba As SUControls.ISUMask
    Public WithEvents txtValorDe As SUControls.ISUMask
    Public WithEvents txtValorAte As SUControls.ISUMask
    Public WithEvents optMatricula As SUControls.ISUOptionButton
    Public WithEvents optValor As SUControls.ISUOptionButton
    Public WithEvents txtValor As SUControls.ISUMask
    Public WithEvents mskDtMov As SUControls.ISUMask

#Region "DAO.Manipulação de Dados"

#Region "Grava Histórico"

    ''' <summary>
    ''' Writes history entries of type 8 for one employee and contract. The contract key is
    ''' matricula and sequence joined by a space, e.g. 123 and 1 give "123 1". Rows in
    ''' parNomeTabelaTemp are the before values and rows in MovimentoVariavel are the after values.
    ''' </summary>
    Private Sub GravaHistoricoMatricula(parMatricula As Integer, parSqContrato As Short, parNomeTabelaTemp As String)

        'Só alteração
        If snfLog.EOF Then

            ' When snfLog is at EOF on entry, every temp-table row for the contract is logged as
            ' an exclusion, in competence-date order.
            If Not supCreateRecordset(
                "Select * from " & parNomeTabelaTemp &
                " where CdMatricula = " & parMatricula &
                " And SqContrato = " & parSqContrato &
                " Order By dtCompetencia", _
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_PAGINACAO, SULibrary.modSUSQL.glbPlataforma, snfLog2) Then Exit Sub

            Do While snfLog2.EOF = False
                glfContador += 1
                ' An exclusion entry has an empty field name, the movement text in the before slot
                ' and an empty after slot. For example, verba 15 with value 1234.5 gives "cdVerba
                ' = 15 Valor: 1234.50", using the locale's decimal separator.
                GravaLogCadastroAtualizacao(8, "EXC", glfContador, _
                parMatricula & " " & parSqContrato, "", _
                "cdVerba = " & snfLog2("cdVerba").Value & " Valor: " & Format6(snfLog2("vlMovimento").Value, "0.00"), "")

                snfLog2.MoveNext()
            Loop
            ' Both recordsets are closed here and the routine returns, so the inclusion, exclusion
            ' and alteration passes below never run in this case.
            snfLog.Close()
            snfLog2.Close()
            Exit Sub
        End If

        'Altera,Exclui,e Inclui
        'Rotina para Inclusão de Verba
        If Not supCreateRecordset("Select * from MovimentoVariavel " &
        " where CdMatricula = " & parMatricula &
        " And SqContrato = " & parSqContrato &
        " And sqMovimento not in (" &
        "  Select sqMovimento from " & parNomeTabelaTemp &
        " where CdMatricula = " & parMatricula &
        " And SqContrato = " & parSqContrato &
        " And " & parNomeTabelaTemp & ".dtCompetencia = MovimentoVariavel.dtCompetencia" & ")", _
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_PAGINACAO, SULibrary.modSUSQL.glbPlataforma, snfLog2) Then Exit Sub

        ' Current rows whose sqMovimento has no temp row with the same competence date are treated
        ' as inclusions.
        Do While snfLog2.EOF = False
            glfContador += 1
            ' An inclusion uses "cdVerba" as the field, an empty before value and the movement
            ' text as the after value.
            GravaLogCadastroAtualizacao(8, "INC", glfContador, _
            parMatricula & " " & parSqContrato, "cdVerba", "", _
            "cdVerba = " & snfLog2("cdVerba").Value & " Valor: " & Format6(snfLog2("vlMovimento").Value, "0.00"))

            snfLog2.MoveNext()
        Loop

        ' A temp row becomes an exclusion candidate only if both its cdVerba and its vlMovimento
        ' are absent from the current rows that have the same date and the same value.
        If Not supCreateRecordset("Select * from " & parNomeTabelaTemp &
        " where CdMatricula = " & parMatricula &
        " And SqContrato = " & parSqContrato &
        " And cdVerba not in (" &
        "  Select cdVerba from MovimentoVariavel" &
        " where CdMatricula = " & parMatricula &
        " And SqContrato = " & parSqContrato &
        " And dtCompetencia = " & parNomeTabelaTemp & ".dtCompetencia" &
        " And vlMovimento = " & parNomeTabelaTemp & ".vlMovimento" & ")" &
        " And vlMovimento not in (" &
        "  Select vlMovimento from MovimentoVariavel" &
        " where CdMatricula = " & parMatricula &
        " And SqContrato = " & parSqContrato &
        " And dtCompetencia = " & parNomeTabelaTemp & ".dtCompetencia" &
        " And vlMovimento = " & parNomeTabelaTemp & ".vlMovimento" & ")", _
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_PAGINACAO, SULibrary.modSUSQL.glbPlataforma, snfLog2) Then Exit Sub

        Do While snfLog2.EOF = False
            ' Checked before each candidate. Exclusions are logged only while funUltimaSeqMov for
            ' the current data stays below funUltimaSeqMovTemp for the temp table; otherwise the
            ' loop ends.
            If funUltimaSeqMov(parMatricula, parSqContrato) >= funUltimaSeqMovTemp(parNomeTabelaTemp, parMatricula, parSqContrato) Then
                Exit Do
            End If
            glfContador += 1
            GravaLogCadastroAtualizacao(8, "EXC", glfContador, _
             parMatricula & " " & parSqContrato, "", _
             "cdVerba = " & snfLog2("cdVerba").Value & " Valor: " & Format6(snfLog2("vlMovimento").Value, "0.00"), "")

            snfLog2.MoveNext()
        Loop

        ' The field-by-field comparison runs only when both sides report the same last sequence.
        If funUltimaSeqMov(parMatricula, parSqContrato) = funUltimaSeqMovTemp(parNomeTabelaTemp, parMatricula, parSqContrato) Then
            'Rotina para Alteração de Verba
            If Not supCreateRecordset("Select * from MovimentoVariavel " &
            " where CdMatricula = " & parMatricula &
            " And SqContrato = " & parSqContrato,
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_PAGINACAO, SULibrary.modSUSQL.glbPlataforma, snfLog) Then Exit Sub

            Do While snfLog.EOF = False
                ' Pairs each current row with the temp row that has the same sqMovimento and
                ' competence date, written as a #mm/dd/yyyy# date literal.
                If Not supCreateRecordset("Select tpCalculo, sqHabilitacao, cdVerba, inRetificacao, sqMovimento, dtCompetencia, vlMovimento, nrMesesAcumulados " &
                " From " & parNomeTabelaTemp &
                " where CdMatricula = " & parMatricula &
                " And SqContrato = " & parSqContrato &
                " And sqMovimento = " & snfLog("sqMovimento").Value &
                " And dtCompetencia = #" & Format6(snfLog("DtCompetencia").Value, "mm/dd/yyyy") & "#",
                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_PAGINACAO, SULibrary.modSUSQL.glbPlataforma, snfLog2) Then Exit Sub

                ' A current row without a temp partner was already logged as an inclusion and is
                ' skipped here.
                If Not snfLog2.EOF() Then
                    ' The counter advances before every comparison even when nothing is logged, so
                    ' each matched row uses seven numbers.
                    glfContador += 1
                    If snfLog("tpCalculo").Value <> snfLog2("tpCalculo").Value Then
                        ' Alteration entries pass the temp value first and the current value
                        ' second.
                        GravaLogCadastroAtualizacao(8, "ALT", glfContador, _
                                parMatricula & " " & parSqContrato, "tpCalculo", _
                                snfLog2("tpCalculo").Value, snfLog("tpCalculo").Value)
                    End If
                    glfContador += 1
                    If snfLog("sqHabilitacao").Value <> snfLog2("sqHabilitacao").Value Then
                        GravaLogCadastroAtualizacao(8, "ALT", glfContador, _
                                parMatricula & " " & parSqContrato, "sqHabilitacao", snfLog2("sqHabilitacao").Value, snfLog("sqHabilitacao").Value)
                    End If
                    glfContador += 1
                    If snfLog("cdVerba").Value <> snfLog2("cdVerba").Value Then
                        GravaLogCadastroAtualizacao(8, "ALT", glfContador, _
                                parMatricula & " " & parSqContrato, "cdVerba", snfLog2("cdVerba").Value, snfLog("cdVerba").Value)
                    End If
                    glfContador += 1
                    If snfLog("inRetificacao").Value <> snfLog2("inRetificacao").Value Then
                        GravaLogCadastroAtualizacao(8, "ALT", glfContador, _
                                parMatricula & " " & parSqContrato, "inRetificacao", snfLog2("inRetificacao").Value, snfLog("inRetificacao").Value)
                    End If
                    glfContador += 1
                    ' Dates are compared after CDate6 conversion and logged as DD/MM/YYYY text.
                    If CDate6(snfLog("DtCompetencia").Value) <> CDate6(snfLog2("DtCompetencia").Value) Then
                        GravaLogCadastroAtualizacao(8, "ALT", glfContador, _
                                parMatricula & " " & parSqContrato, "dtCompetencia", Format6(snfLog2("DtCompetencia").Value, "DD/MM/YYYY"), Format6(snfLog("DtCompetencia").Value, "DD/MM/YYYY"))
                    End If
                    glfContador += 1
                    If snfLog("vlMovimento").Value <> snfLog2("vlMovimento").Value Then
                        ' A value change carries the verba code in both texts, so the entry shows
                        ' which verba it refers to.
                        GravaLogCadastroAtualizacao(8, "ALT", glfContador, _
                             parMatricula & " " & parSqContrato, "vlMovimento", "Verba:" & snfLog2("cdVerba").Value & " Valor: " & Format6(snfLog2("vlMovimento").Value, "0.00"), "Verba:" & snfLog("cdVerba").Value & " Valor: " & Format6(snfLog("vlMovimento").Value, "0.00"))
                    End If
                    glfContador += 1
                    ' If either side is Null, an entry is written without comparing the two, and
                    ' both values are rendered through TrataNulo with "V".
                    If IsNull(snfLog2("nrMesesAcumulados").Value) Or IsNull(snfLog("nrMesesAcumulados").Value) Then
                        GravaLogCadastroAtualizacao(8, "ALT", glfContador, _
                                parMatricula & " " & parSqContrato, "nrMesesAcumulados", _
                                TrataNulo(snfLog2("nrMesesAcumulados").Value, "V"), TrataNulo(snfLog("nrMesesAcumulados").Value, "V"))

                    Else
                        If snfLog("nrMesesAcumulados").Value <> snfLog2("nrMesesAcumulados").Value Then
                            GravaLogCadastroAtualizacao(8, "ALT", glfContador, _
                                    parMatricula & " " & parSqContrato, "nrMesesAcumulados", _
                                    snfLog2("nrMesesAcumulados").Value, snfLog("nrMesesAcumulados").Value)
                        End If
                    End If

                End If
                snfLog.MoveNext()
            Loop
        End If

        ' Normal end of the routine; both recordsets are closed.
        snfLog2.Close()
        snfLog.Close()

    End Sub

#End Region

#Region "Carga de Seqüencia do Calculo"
    ''' <summary>
    ''' Rebuilds cboSqCalculo2. When a single concession period starts in the chosen month, the list
    ''' holds only "1". When several start in that month, it lists their habilitation sequences
    ''' together with those already used by movements in the movement month.
    ''' </summary>
    Private Sub subCarregaSeqCalculo()

        Dim rdoTmp As DAORecordset
        Dim glfsql As String

        cboSqCalculo2.Clear()
        ' Prefixing "01/" turns the month/year text into a full date, so Format6 can extract "mm"
        ' and "yyyy". HAVING COUNT(*) > 1 returns a row only when two or more periods of the
        ' contract start in that month.
        glfsql = String.Format("Select Month(DtInicioConcessao),YEAR(DtInicioConcessao), count(*)  from PERIODOCONCESSAO 
        WHERE cdMatricula ={0}
        AND sqContrato = {1}
        AND MONTH(DtInicioConcessao) = '{2}'
        AND YEAR(DtInicioConcessao) = '{3}'
        group by Month(DtInicioConcessao),YEAR(DtInicioConcessao)
        having COUNT(*) > 1", _
        glfCdMatricula, _
        Val(mskSqContrato.Text),
        Format6("01/" & mskDataDe.FormattedText, "mm"),
        Format6("01/" & mskDataDe.FormattedText, "yyyy"))


        If Not supCreateRecordset(glfsql, _
        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_PAGINACAO, SULibrary.modSUSQL.glbPlataforma, rdoTmp) Then Exit Sub
        ' A non-empty result means the month has more than one concession period.
        If rdoTmp.RecordCount > 0 Then

            glfsql = " SELECT sqhabilitacaoficha FROM PeriodoConcessao PERIODO                                           "
            glfsql = glfsql & " WHERE PERIODO.cdMatricula = " & glfCdMatricula
            glfsql = glfsql & " AND PERIODO.sqContrato = " & Val(mskSqContrato.Text)
            glfsql = glfsql & " AND MONTH(PERIODO.DtInicioConcessao) = #" & Format6("01/" & mskDataDe.FormattedText, "mm") & "#"
            glfsql = glfsql & " AND YEAR(PERIODO.DtInicioConcessao) = #" & Format6("01/" & mskDataDe.FormattedText, "yyyy") & "#"
            ' The EXISTS subquery matches on the same matricula, contract, month and year as the
            ' outer row, so the outer row itself satisfies it.
            glfsql = glfsql & " AND EXISTS(                                                             "
            glfsql = glfsql & "   SELECT 1 FROM PeriodoConcessao P                                      "
            glfsql = glfsql & "   WHERE                                                                 "
            glfsql = glfsql & "   P.cdMatricula = PERIODO.CdMatricula                                   "
            glfsql = glfsql & "   AND P.sqContrato = PERIODO.sqContrato                                 "
            glfsql = glfsql & "   AND MONTH(P.DtInicioConcessao) = MONTH(PERIODO.DtInicioConcessao)     "
            glfsql = glfsql & "   AND YEAR(P.DtInicioConcessao) = YEAR(PERIODO.DtInicioConcessao))       "
            ' UNION adds the sqHabilitacao values of this contract's movements of calculation type
            ' glfTpCalculo and drops duplicates.
            glfsql = glfsql & " Union Select  sqHabilitacao as sqhabilitacaoficha from MovimentoVariavel where cdMatricula = " & glfCdMatricula & " and sqContrato = " & Val(mskSqContrato.Text)
            glfsql = glfsql & " and TpCalculo = " & glfTpCalculo
            ' The range runs from day 1 of mskDtMov's month to day 1 plus one month minus one day.
            ' For a 30-day month, for example, it ends on day 30.
            glfsql = glfsql & " and dtCompetencia Between #" & Format6("01/" & mskDtMov.FormattedText, "mm/dd/yyyy") & "# And #" & Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & mskDtMov.FormattedText)), "mm/dd/yyyy") & "#"

            If Not supCreateRecordset(glfsql, _
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_PAGINACAO, SULibrary.modSUSQL.glbPlataforma, rdoTmp) Then Exit Sub

            Do While rdoTmp.EOF = False
                ' Values up to 100 are shown as is. Values from 101 to 1000 get a leading "0" and
                ' the "@.@" mask, and values above 1000 use "@@.@", so sequences above 100 are
                ' displayed with a decimal point.
                If rdoTmp("sqhabilitacaoficha").Value > 100 Then
                    If rdoTmp("sqhabilitacaoficha").Value > 1000 Then
                        cboSqCalculo2.AddItem(Format6(rdoTmp("sqhabilitacaoficha").Value, "@@.@"))
                    Else
                        cboSqCalculo2.AddItem("0" & Format6(rdoTmp("sqhabilitacaoficha").Value, "@.@"))
                    End If
                Else
                    cboSqCalculo2.AddItem(rdoTmp("sqhabilitacaoficha").Value)
                End If

                ' ItemData keeps the raw number, so the selected entry maps back to its sequence
                ' whatever the display text is.
                cboSqCalculo2.ItemData(cboSqCalculo2.NewIndex) = rdoTmp("sqhabilitacaoficha").Value
                rdoTmp.MoveNext()
            Loop
        Else
            cboSqCalculo2.AddItem("1")
        End If
        ' Selects the first entry as the default.
        cboSqCalculo2.ListIndex = 0
        rdoTmp.Close()
    End Sub

#End Region

#End Region

#Region "Validações"

    ''' <summary>
    ''' Returns True only for verbas 1039 and 1042, after telling the user to enter them through the
    ''' multiple-link movement screen. Any other code returns False.
    ''' </summary>
    Private Function funVerbaInvalida(parVerba As Integer) As Boolean

        funVerbaInvalida = False
        If parVerba = 1039 Or parVerba = 1042 Then 'Vlrs INSS  e Prev filiado sem base
            supSMsgBox("Verba de Base para o INSS deve ser informada na funcionalidade de Movimento de Múltiplo Vínculo.", VB.vbExclamation)
            funVerbaInvalida = True
        End If

    End Function
    ''' <summary>
    ''' Validates the retification choice against the verba and value, then calls ReabreArquivo only
    ''' when every check passes.
    ''' </summary>
    Public Sub cboInRetificacao_Leave()
        Try

            ' Leaving toward any of these six controls skips validation entirely, so the user can
            ' move among them freely.
            If Form.ActiveControl6 Is mskcdVerba Then Exit Sub
            If Form.ActiveControl6 Is txtValorDe Then Exit Sub
            If Form.ActiveControl6 Is txtValorAte Then Exit Sub
            If Form.ActiveControl6 Is optMatricula Then Exit Sub
            If Form.ActiveControl6 Is optValor Then Exit Sub
            If Form.ActiveControl6 Is txtValor Then Exit Sub

            ' If supValidaCampo rejects the field, the handler stops here.
            If Not supValidaCampo(cboInRetificacao) Then Exit Sub

            ' An empty verba sends focus back to the verba field before the retification can be
            ' checked.
            If mskcdVerba.Text = "" Then
                supVoltaCampo(mskcdVerba)
                Exit Sub
            End If
            ' A single space is normalised to empty so it passes the check below.
            If cboInRetificacao.Text = " " Then cboInRetificacao.Text = ""
            ' Besides empty, only the texts Normal, Crédito, Débito and Informado are accepted.
            If cboInRetificacao.Text <> "" And cboInRetificacao.Text <> "Normal" And cboInRetificacao.Text <> "Crédito" And cboInRetificacao.Text <> "Débito" And cboInRetificacao.Text <> "Informado" Then
                supSMsgBox("Retificação inválida.", VB.vbExclamation)
                supVoltaCampo(cboInRetificacao)
                Exit Sub
            End If

            ' For list positions 1 and 2, the verba's category is looked up with Procuraverba
            ' using "C" and must be "P" or "D".
            If Me.cboInRetificacao.ListIndex = 1 Or Me.cboInRetificacao.ListIndex = 2 Then
                'Somente permite a retificação para verbas do tipo P - Provento e D - Desconto
                Me.glfTpcategoria.Value = Torravo.GP.modComum.Procuraverba(Me.mskcdVerba.Text, "C")
                If Me.glfTpcategoria.Value <> "P" And Me.glfTpcategoria.Value <> "D" Then
                    supSMsgBox("Lançamento de retificação somente será permitido para verba de Provento ou Desconto.", VB.vbExclamation)
                    supVoltaCampo(Me.cboInRetificacao)
                    Exit Sub
                End If

            End If
            If Me.cboInRetificacao.ListIndex = 0 Or Me.cboInRetificacao.ListIndex = 3 Then

                ' Format6 pads the verba to four digits, e.g. "25" becomes "0025", and InStr finds
                ' it in glfVerbasFaltas. The decimal check then applies only to verbas in that
                ' list.
                If InStr(Me.glfVerbasFaltas, Format6(Me.mskcdVerba.Text, "0000")) > 0 Then
                    ' The decimal part of the value stands for minutes, so
                    ' VerbaTipoProcessoMovimentoDecimal must accept it, meaning it is below 60.
                    If Not VerbaTipoProcessoMovimentoDecimal("V", Me.mskcdVerba.Text, Me.txtValor.Text) Then
                        supSMsgBox("A parte decimal representa os minutos, portanto deve ser menor do que 60.", VB.vbExclamation)
                        supVoltaCampo(Me.txtValor)
                        Exit Sub
                    End If
                End If

            End If

            ' Reached only after every check above has passed.
            ReabreArquivo()

        Catch ex As Exception
            ' Any exception is passed to supTrataErro together with Err.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region


End Class
