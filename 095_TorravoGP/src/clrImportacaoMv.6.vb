' Holds the data routines and form handlers of a movement-import screen.
' imprimeTotalMvtoFuncionario prints one employee's import total. VerificaDiasAfastamentoAusencia
' counts the leave or absence days inside a period that belong to blocking reasons, and sets
' class-level flags as a side effect. CarregaLocArrayVerba and funVerbaParticipaBloqueio read
' verba data. The handlers enable or lock the format, separator and date controls.
' msknrSequencia_ButtonClick picks an import sequence through a lookup and then prepares the field
' grid. glbSQL, glbSnapShot and snpWork are shared, so one query's results must be read and closed
' before the next query reuses them.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SUEnum
Imports SULibrary
Imports GP.modSegSaude
Imports GP.modESCALA
Imports GP.modSegVida
Imports GP.modINTEGRACAO.modINTEGRACAO
Imports SUControls
Imports SUFrameWork
Imports modComum
Imports GP.modRotinas

Partial Public Class clrImportacaoMv
    Inherits SUControlador

    'Variáveis que identificam se teve carga com ou sem bloqueio de movimento devido a afastamento ou ausência específica.

    Public WithEvents cboFormatoDataO As SUControls.ISUComboBox
    ''' <summary>
    ''' chkAno4Digitos, txtinDelimitadorData and cboFormatoDataO are locked with fixed values when
    ''' the chosen sequence has critica 1 or 2. txtSeparadorCampo is enabled only for the first
    ''' formatting choice.
    ''' </summary>
    Public WithEvents chkAno4Digitos As SUControls.ISUCheckBox
    Public WithEvents txtSeparadorCampo As SUControls.ISUMask
    Public WithEvents txtinDelimitadorData As SUControls.ISUMask
    Public WithEvents lblTpCalculo As SUControls.ISULabel
    Public WithEvents lblSqCalculo As SUControls.ISULabel
    Public WithEvents mskNrSequencia As SUControls.ISUMask
    Public WithEvents cboTabela As SUControls.ISUComboBox
    Public WithEvents tgrTabelaDB As SUControls.ISUGrid
    Public WithEvents picPrincipal As SUControls.ISUSSTab
    Public WithEvents lblData As SUControls.ISULabel
    Public WithEvents txtNMArquivoIntegracao As SUControls.ISUMask
    Public WithEvents txtArquivoRetorno As SUControls.ISUMask
    Public WithEvents cboTipoFormatacao As SUControls.ISUComboBox
    Public WithEvents chkNmCamposPrimeiraLinha As SUControls.ISUCheckBox
    Public WithEvents lblCritica As SUControls.ISULabel
    Public WithEvents lblComum3 As SUControls.ISULabel

    Private Sub imprimeTotalMvtoFuncionario(parcdMatricula As Double)
        ' Sums vlMvtoImportacao for one matricula from the work-database table named by
        ' locNomeTabela. It prints the total between a blank line above and two blank lines below.
        ' An employee with no rows gets a null sum.
        glbSQL = "Select SUM(vlMvtoImportacao) as total From " & locNomeTabela
        glbSQL = glbSQL & " Where "
        glbSQL = glbSQL & " cdMatricula = " & parcdMatricula
        ' The body runs only when Not of the call's result equals 0, that is, when the call
        ' returns True. It then reads the single total row from snpWork.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, 2, glbPlataforma, snpWork)) = 0 Then
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Total Movimento Funcionário =>       " & snpWork![Total], 50, "D", 57)
            supImprimeLinha(locLinha, "")
            supImprimeLinha(locLinha, "")
            snpWork.Close()
        End If
    End Sub

    'Função retorna tempo de faltas ou afastamentos que está no período que o cálculo está sendo processado.
    Public Function VerificaDiasAfastamentoAusencia(PMatricula As Double, PContrato As Short, PdtInicioPeriodo As String, PdtFimPeriodo As String, PTipoCalendario As Short, PIndicador As String, PFilial As Short, PEscalaTrabalho As Short, Optional PBolean As Short = 0) As Short
        Dim rsHistorico As DAORecordSet
        Dim DiasMesPeriodo As Integer

        Dim locFilial As String
        Dim locEscalaTrabalho As String
        Dim DtInicial As String
        Dim DtFinal As String
        Dim achou As Short
        Dim Result As String

        ' The function returns 0 for any calendar type other than 6 or 7, because neither query
        ' block runs for those types.
        VerificaDiasAfastamentoAusencia = 0

        locFilial = PFilial
        locEscalaTrabalho = PEscalaTrabalho
        DtInicial = ""
        DtFinal = ""

        Result = BuscaInstalacaoFeriado(PMatricula, PContrato, PFilial)

        If Mid(Result, InStr(Result, "@") + 1) = "0" Then
            locFilial = "0"
        Else
            locFilial = PFilial
        End If

        Result = Mid(Result, 1, InStr(Result, "@") - 1)
        'Fim A38724

        'Caso o calendário seja do tipo "Escala de afastamento", buscar as faltas do
        'funcionário neste período de cálculo.
        If PTipoCalendario = 6 Then

            ' Selects leave records that overlap the period in four ways: starting inside it,
            ' ending inside it, open-ended and starting by its end, or ending after it and
            ' starting by its end. The join brings in the reason's blocking flag. Dates are
            ' written as mm/dd/yyyy between # marks.
            glbSQL = "Select HistoricoAfastamento.*, MotivoAfastamento.inBloqueioMvtoAfast From HistoricoAfastamento,MotivoAfastamento"
            glbSQL = glbSQL & " Where (HistoricoAfastamento.CdMatricula=" & PMatricula
            glbSQL = glbSQL & "    and HistoricoAfastamento.SqContrato=" & PContrato & ")"

            glbSQL = glbSQL & " and ((HistoricoAfastamento.DtInicioAfastamento Between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento Between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento is null"
            glbSQL = glbSQL & "   and HistoricoAfastamento.DtInicioAfastamento <= #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & "   or (HistoricoAfastamento.DtFimAfastamento >  #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "   and HistoricoAfastamento.DtInicioAfastamento <= #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#))"

            glbSQL = glbSQL & "   and (MotivoAfastamento.CdAfastamento = HistoricoAfastamento.CdMotivoAfastamento)"

            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsHistorico)) = 0 Then

                Do While Not rsHistorico.EOF

                    DtInicial = rsHistorico!dtInicioAfastamento
                    ' The dates are compared as yyyy/mm/dd strings so that text order matches date
                    ' order. Each leave is clipped to the period. With period 01/03–31/03 and a
                    ' leave from 20/02 to 10/03, the day count covers 01/03–10/03.
                    If Format6(rsHistorico!dtInicioAfastamento, "yyyy/mm/dd", 0, 0) < Format6(PdtInicioPeriodo, "yyyy/mm/dd", 0, 0) Then
                        DtInicial = PdtInicioPeriodo
                    End If

                    ' A leave with no valid end date is treated as lasting to the end of the
                    ' period.
                    If Not IsDate6(rsHistorico!dtFimAfastamento) Then
                        DtFinal = PdtFimPeriodo
                    ElseIf Format6(rsHistorico!dtFimAfastamento, "yyyy/mm/dd", 0, 0) > Format6(PdtFimPeriodo, "yyyy/mm/dd", 0, 0) Then
                        DtFinal = PdtFimPeriodo
                    Else
                        DtFinal = rsHistorico!dtFimAfastamento
                    End If

                    'Nova regra 12/12
                    'Verifica o bloqueio na rotina de afastamento antes de contabilizar, sendo realizada assim a integração somente para aqueles que foram marcado com o bloqueio (sim).
                    If rsHistorico!inBloqueioMvtoAfast = "S" Then
                        ' Only reasons with inBloqueioMvtoAfast = "S" add days. The count for the
                        ' clipped range comes from BuscaDiasFaltaAfast, using the filial and
                        ' Result prefix worked out above. The flag assignment inside this If
                        ' always sets locCdAfastComBloqueio to True.
                        DiasMesPeriodo = DiasMesPeriodo + BuscaDiasFaltaAfast(DtInicial, DtFinal, locFilial, locEscalaTrabalho, PTipoCalendario, Result)
                        If rsHistorico!inBloqueioMvtoAfast = "S" Then locCdAfastComBloqueio = True Else locCdAfastComBloqueio = False
                    End If

                    rsHistorico.MoveNext()
                Loop

                rsHistorico.Close()

            End If

        End If
        'Caso o calendário seja do tipo "Movimento de frequência", buscar as faltas
        'do funcionário neste período de cálculo.
        If PTipoCalendario = 7 Then
            ' Selects absences whose start or end date falls inside the period. It keeps only rows
            ' with an absence code above 0 and inSituacao other than 'S', joined to Ausencia to
            ' get the blocking flag.
            glbSQL = "Select MovimentoFrequencia.*, Ausencia.inBloqueioMvtoFalta From MovimentoFrequencia, Ausencia "
            glbSQL = glbSQL & " Where (MovimentoFrequencia.CdMatricula =" & PMatricula
            glbSQL = glbSQL & "    and MovimentoFrequencia.SqContrato =" & PContrato & ")"
            glbSQL = glbSQL & "   and ((MovimentoFrequencia.DtInicio Between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & "     or (MovimentoFrequencia.DtFim Between #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PdtFimPeriodo, "mm/dd/yyyy", 0, 0) & "#))"
            glbSQL = glbSQL & "   and (Ausencia.cdAusencia = MovimentoFrequencia.CdAusencia"
            glbSQL = glbSQL & "   and  MovimentoFrequencia.cdAusencia > 0)"
            glbSQL = glbSQL & "   and  inSituacao <> 'S'"

            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rsHistorico)) = 0 Then
                Do While Not rsHistorico.EOF

                    DtInicial = rsHistorico!dtInicio
                    DtFinal = rsHistorico!dtFim
                    ' achou stays nonzero only when the absence lies wholly inside the period. If
                    ' either end is clipped, it is reset to 0.
                    achou = True

                    If Format6(rsHistorico!dtInicio, "yyyy/mm/dd", 0, 0) < Format6(PdtInicioPeriodo, "yyyy/mm/dd", 0, 0) Then
                        DtInicial = PdtInicioPeriodo
                        achou = 0
                    End If

                    If Format6(rsHistorico!dtFim, "yyyy/mm/dd", 0, 0) > Format6(PdtFimPeriodo, "yyyy/mm/dd", 0, 0) Then
                        DtFinal = PdtFimPeriodo
                        achou = 0
                    End If

                    'Verifica o bloqueio na rotina de afastamento antes de contabilizar, sendo realizada assim a integração somente para aqueles que foram marcado com o bloqueio (sim).
                    If achou <> 0 Then
                        If rsHistorico!inBloqueioMvtoFalta = "S" Then
                            DiasMesPeriodo = DiasMesPeriodo + rsHistorico!nrDias
                            If rsHistorico!inBloqueioMvtoFalta = "S" Then locCdFaltaComBloqueio = True Else locCdFaltaComBloqueio = False
                        End If
                    Else
                        If rsHistorico!inBloqueioMvtoFalta = "S" Then
                            DiasMesPeriodo = DiasMesPeriodo + BuscaDiasFaltaAfast(DtInicial, DtFinal, locFilial, locEscalaTrabalho, PTipoCalendario, Result)
                            If rsHistorico!inBloqueioMvtoFalta = "S" Then locCdFaltaComBloqueio = True Else locCdFaltaComBloqueio = False
                        End If
                    End If

                    rsHistorico.MoveNext()
                Loop

                rsHistorico.Close()

            End If
        End If

        ' Days from both calendar branches build up in an Integer. The sum is then returned as
        ' Short, so a total above 32767 would overflow on return.
        VerificaDiasAfastamentoAusencia = DiasMesPeriodo

    End Function

    Private Sub CarregaLocArrayVerba()
        ' The array starts as a single empty slot, so an empty Verba table still leaves a valid
        ' array.
        ReDim LocArrayVerbas(0)

        ' Sorting by cdVerba descending puts the highest code first, and that code sizes the
        ' array. After the loop, each slot whose index is a verba code holds that code, and every
        ' other slot holds 0. For codes 5 and 3, the bounds are 0..5, with entry 5 = 5, entry 3 =
        ' 3 and the rest 0.
        glbSQL = "Select * from Verba order by cdVerba Desc"
        ' No recordset argument is passed here, so the rows are read from glbSnapShot.
        ' msknrSequencia_ButtonClick reads that variable the same way.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                ReDim LocArrayVerbas(glbSnapShot![cdVerba])
            End If

            Do While Not glbSnapShot.EOF
                LocArrayVerbas(glbSnapShot![cdVerba]) = glbSnapShot![cdVerba]
                glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
        End If

    End Sub

    ''' <summary>
    ''' Returns True when importacaoVerbasProcBloqueio has at least one row for the verba, and False
    ''' otherwise, including when the query does not open. It uses snpWork, the same recordset
    ''' variable as imprimeTotalMvtoFuncionario.
    ''' </summary>
    Public Function funVerbaParticipaBloqueio(parcdVerba As Short) As Boolean
        funVerbaParticipaBloqueio = False
        glbSQL = "Select * from  importacaoVerbasProcBloqueio"
        glbSQL = glbSQL & " where cdVerba =" & parcdVerba
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork)) = 0 Then
            If Not snpWork.EOF Then
                funVerbaParticipaBloqueio = True
            End If
            snpWork.Close()
        End If
    End Function

#Region "cboTabela - Componente de Entrada de Dados"
    Public Sub cboTabela_Leave()

        Try

            ' Both checks end the handler early when they fail. Nothing else runs after them, so a
            ' failed check just stops here.
            If Not supValidaCampo(cboTabela) Then Exit Sub

            'Este campo tem preenchimento obrigatório e
            'não admite conteúdo em branco
            If Not supCampoPreenchido(cboTabela) Then Exit Sub

        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "cboTipoFormatacao - Componente de Entrada de Dados"

    Public Sub cboTipoFormatacao_Change()

        Try

            ' The separator is cleared on every change. It is re-enabled only when the first
            ' formatting entry is selected, so a previous separator never stays behind after a
            ' switch.
            txtSeparadorCampo.Clear()
            txtSeparadorCampo.Enabled = False

            If cboTipoFormatacao.ListIndex = 0 Then

                txtSeparadorCampo.Enabled = True

            End If

        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cboTipoFormatacao_Click()

        ' Does the same as cboTipoFormatacao_Change, so the separator state is the same whether
        ' the choice comes from a click or a change.
        Try
            txtSeparadorCampo.Clear()
            txtSeparadorCampo.Enabled = False

            If cboTipoFormatacao.ListIndex = 0 Then

                txtSeparadorCampo.Enabled = True

            End If


        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub cboTipoFormatacao_Leave()

        Try

            If Not supValidaCampo(cboTipoFormatacao) Then Exit Sub

            'Este campo tem preenchimento obrigatório e
            'não admite conteúdo em branco
            If Not supCampoPreenchido(cboTipoFormatacao) Then Exit Sub

            ' The header-names checkbox is available for every format except the second entry,
            ' which also forces it unchecked.
            chkNmCamposPrimeiraLinha.Enabled = True

            If cboTipoFormatacao.ListIndex = 1 Then

                chkNmCamposPrimeiraLinha.Enabled = False
                chkNmCamposPrimeiraLinha.Value = 0
            End If

        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "chkAno4Digitos - Componente de Entrada de Dados"
    'O evento KeyDown trata o uso do ENTER para simular o click do checkbox
    Public Sub chkAno4Digitos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            ' KeyCode 13 is Enter. The value flips between 0 and 1, and any value other than 1
            ' becomes 1.
            If KeyCode = 13 Then
                'Joga valor no check-box
                chkAno4Digitos.Value = If(chkAno4Digitos.Value = 1, 0, 1)
            End If

        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "chkNmCamposPrimeiraLinha - Componente de Entrada de Dados"
    'O evento KeyDown trata o uso do ENTER para simular o click do checkbox
    Public Sub chkNmCamposPrimeiraLinha_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            ' Same Enter-key toggle as chkAno4Digitos: any value other than 1 becomes 1.
            If KeyCode = 13 Then
                'Joga valor no check-box
                chkNmCamposPrimeiraLinha.Value = If(chkNmCamposPrimeiraLinha.Value = 1, 0, 1)
            End If

        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

    Public Sub Form_Activate()

        Try
            'If Form_Load then troca tab para 0
            'Porque form load tenta setar o focus na interface, o que ocasiona erro fatal,
            'já que a interface não está visível neste momento
            If locPrimeiraVez = True Then
                picPrincipal.Tab = 0
            End If

        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    'Botão da msk com a última sequência calculada para o Número da Sequência
    Public Sub msknrSequencia_ButtonClick()

        Dim locMesAntFalta As Short

        Try

            ' An empty file name sends the user back to it on the first tab, but the lookup below
            ' still runs. The required-field message is shown only after a sequence is picked.
            If txtNMArquivoIntegracao.Text = "" Then
                If Not txtNMArquivoIntegracao.Enabled Then
                    picPrincipal.Tab = 0
                    txtNMArquivoIntegracao.Enabled = True
                    supVoltaCampo(txtNMArquivoIntegracao)
                Else
                    picPrincipal.Tab = 0
                    supVoltaCampo(txtNMArquivoIntegracao)
                End If
            End If

            'Buscando se existe funcionário com Mês Anterior Falta ou Data Ponto no cadastro de Escalas de Trabalho
            glbSQL = "Select top 1 Escala.* from Escala,Funcionario"
            glbSQL = glbSQL & " where (inDataPonto = -1 Or inMesAntFalta = -1)"
            glbSQL = glbSQL & " and Funcionario.cdEscalaTrabalho = Escala.cdEscala"
            glbSQL = glbSQL & " and dtRescisao is null"

            'Se achou, por default o foco já é selecionado para o Mês Anterior
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            End If

            ' The check reads glbSnapShot directly, without looking at the result of
            ' supCreateRecordset above.
            If Not glbSnapShot.EOF Then
                locMesAntFalta = True
            End If

            glbSnapShot.Close()

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Seleção da Sequência para execução"
            glbNomeTabela = "SequenciaImportacao"
            ' These globals configure the lookup that supConsultaTabela displays. glbRetorno names
            ' the five values it hands back, which supRetiraRetorno then returns one at a time in
            ' that same order.
            glbCampo = "[nrSequencia] [dsSequencia] [dsTipoCalculo] [sqHabilitacao] [DtImportacao] [cdCritica]"
            glbTamanhoColunas = "32 30 20 4 12"
            glbNomeColunas = "[Controle de Importação Movimento] [Descrição] [Tipo Cálculo] [Seq.] [Data] [Crítica]"
            glbRetorno = "NrSequencia tpCalculo SqHabilitacao dtImportacao cdCritica"
            glbSQL = "SELECT nrSequencia, dsSequencia, dsTipoCalculo, sqHabilitacao, tpCalculo, dtImportacao, cdCritica FROM SequenciaImportacao, TipoCalculo "
            glbSQL = glbSQL + " where TipoCalculo.cdTipoCalculo = SequenciaImportacao.TpCalculo"
            ' Sequences are listed for the reference date, for one month earlier when the flag
            ' above is set, and for calculation type 10 on any date. With glbDtRef 04/15 and the
            ' flag set, both 04/15 and 03/15 match.
            glbSQL = glbSQL + " and (dtImportacao =#" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
            If locMesAntFalta Then
                glbSQL = glbSQL + " or dtImportacao =#" & Format6(DateAdd6("m", -1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
            End If
            glbSQL = glbSQL + " or SequenciaImportacao.TpCalculo = 10) "
            glbSQL = glbSQL + " order by dtImportacao,tpCalculo,sqHabilitacao,nrSequencia Desc"

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' The reads must follow the glbRetorno order: nrSequencia, tpCalculo,
                ' sqHabilitacao, dtImportacao, cdCritica. tpCalculo is shown two-digit (3 becomes
                ' "03") and used to look up its description. lblSqCalculo is then overwritten with
                ' sqHabilitacao.
                mskNrSequencia.Text = supRetiraRetorno
                lblSqCalculo.Caption = Format6(supRetiraRetorno, "00", 0, 0)
                lblTpCalculo.Caption = lblSqCalculo.Caption & "-" & BuscaDescricaoGPG("TipoCalculo", lblSqCalculo.Caption, "cdTipoCalculo", "dsTipoCalculo", "")
                lblSqCalculo.Caption = supRetiraRetorno
                lblData.Caption = supRetiraRetorno
                loccdCritica = CShort(supRetiraRetorno)

                ' Critica codes 1 to 3 are labelled and enable the return-file field. Any other
                ' code shows "Nenhuma" and clears and disables that field.
                Select Case loccdCritica
                    Case 1
                        lblCritica.Caption = "Banrisul"
                        txtArquivoRetorno.Enabled = True
                    Case 2
                        lblCritica.Caption = "Banco do Brasil"
                        txtArquivoRetorno.Enabled = True
                    Case 3
                        lblCritica.Caption = "CEF"
                        txtArquivoRetorno.Enabled = True
                    Case Else
                        lblCritica.Caption = "Nenhuma"
                        txtArquivoRetorno.Clear()
                        txtArquivoRetorno.Enabled = False

                End Select

                'Escala Eventual
                If txtNMArquivoIntegracao.Text = "" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                    If Not txtNMArquivoIntegracao.Enabled Then
                        picPrincipal.Tab = 0
                        txtNMArquivoIntegracao.Enabled = True
                        supVoltaCampo(txtNMArquivoIntegracao)
                        Exit Sub
                    Else
                        picPrincipal.Tab = 0
                        supVoltaCampo(txtNMArquivoIntegracao)
                        Exit Sub
                    End If
                End If
                'Fim

                LocCarregaPad = False
                ' GradeCampos is called a second time when the first call leaves the grid without
                ' rows.
                GradeCampos()

                If tgrTabelaDB.Rows = 0 Then
                    GradeCampos()
                End If

                lblComum3.Enabled = True
                txtinDelimitadorData.Enabled = True
                cboFormatoDataO.Enabled = True
                chkAno4Digitos.Enabled = True

                ' For critica 1 or 2, the date format is fixed: no delimiter, format entry 6 and a
                ' four-digit year. Those controls are locked and focus goes to the return file.
                ' Any other critica keeps the date options editable and moves to the second tab.
                If lblCritica.Caption = "Banrisul" Or lblCritica.Caption = "Banco do Brasil" Then
                    txtinDelimitadorData.Clear()
                    cboFormatoDataO.ListIndex = 6
                    chkAno4Digitos.Value = 1

                    txtinDelimitadorData.Enabled = False
                    cboFormatoDataO.Enabled = False
                    chkAno4Digitos.Enabled = False
                    lblComum3.Enabled = False

                    supVoltaCampo(txtArquivoRetorno)
                Else
                    TrocaTab(picPrincipal, 1)
                End If

            End If

        Catch Excecao As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
