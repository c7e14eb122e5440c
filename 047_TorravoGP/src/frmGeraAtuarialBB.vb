' Builds the fixed-width text export for one competency month: it checks the month and the chosen
' file name, selects employee contracts that have a FichaFinanceira record of the chosen
' calculation type, and writes one line per qualifying person. Gera drives the run and, for each
' row of snpFuncionario, calls GravaArquivo, which classifies the person by inSituacaoFuncional
' and hands off to GravaAtivo, GravaInativo or GravaPensionista. Every line is assembled in the
' shared field locRegistro. GravaAtivo lines go straight to file channel 1, while the other two
' kinds are buffered in locInativo and locPensionista and written after the loop to sibling files
' whose names swap ATIV for INAT and PENS. locUF, LocNmEmpresa, LocNrInscricao and locTpCalculo
' must be loaded, as Form_Load does, before Gera runs, and GravaHeader writes a category's header
' when that category's counter first reaches 1.
Option Explicit On

Imports GPForms
Imports GP.GPConstants
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary

Friend Class frmGeraAtuarialBB
    Inherits frmBase

    ''' <summary>
    ''' Selection filters filled by frmSeleciona; Gera reads its organogram, end date and flags to
    ''' build the employee query, and substitutes BuscaOrganogramaPrincipal when cdOrganograma is 0.
    ''' </summary>
    Private dadosSelecaoFuncionario As Seleciona

    Dim locData
    ''' <summary>
    ''' Channel obtained from FreeFile6, used only while Gera probes whether the target file exists
    ''' or can be created; the records themselves are written through channel 1.
    ''' </summary>
    Dim locNumeroArquivo As Short
    Dim locNomeArquivo As String
    ''' <summary>
    ''' Line being assembled by the Grava methods and the CompletaCom helpers; each writer starts it
    ''' with its first field and then appends fixed-width pieces in order.
    ''' </summary>
    Dim locRegistro As String
    ''' <summary>
    ''' During Gera this is the first day of the month typed as mm/yyyy; it bounds every
    ''' FichaFinanceira query and the admission, termination and transfer checks.
    ''' </summary>
    Dim locDtCompetencia
    Dim LocNmDiretorio As String
    Dim LocNmArquivo As VB6FixedString
    ''' <summary>
    ''' Part of the file name before ATIV.TXT, for PFRGATIV.TXT it is PFRG; Gera appends INAT and
    ''' PENS to it to name the two buffered outputs.
    ''' </summary>
    Dim LocNmxArquivo As String
    Dim LocNm1Arquivo As VB6FixedString
    Dim LocNm2Arquivo As VB6FixedString
    Dim LocTemErro
    Dim LocInExiste As Short
    ''' <summary>
    ''' Current employee row; GravaArquivo, the Grava writers and the Le readers all read its
    ''' columns, so they must only be called while it is positioned on a row.
    ''' </summary>
    Dim snpFuncionario As DAORecordset
    Dim snpBeneficiario As DAORecordset
    Dim snpFicha As DAORecordset
    Dim snpConjuge As DAORecordset
    Dim snpDependente As DAORecordset
    Dim SnpInstalacao As DAORecordset

    Dim snpWk As DAORecordset
    Dim locNome As String
    Dim locRetorno As Short
    Dim locMascara As String
    Dim LocTamanhoMascara As Short
    Dim locContador As Short
    Dim LocStringNova As String
    ''' <summary>
    ''' Cancel request set by the Cancela button or by Escape; the Gera loop checks it once per
    ''' employee, before that employee is written.
    ''' </summary>
    Dim loccancela As Short
    Dim LocNomeTabela As String
    Dim LocPcProgresso As Double
    Dim LocCdContador As Short
    Dim LocCdContador1 As Short
    Dim locString As String
    ''' <summary>
    ''' Per-category line counters; a category's header is emitted when its counter becomes 1, and
    ''' only sbbButtonBar_Limpa resets them to 0.
    ''' </summary>
    Dim LocTotalAtivo As Short
    Dim LocTotalInativo As Short
    Dim LocTotalPensionista As Short
    ''' <summary>
    ''' Sum of VlMensal filled by LeFicha, LeFicha1 or LeFicha2 just before each writer formats it
    ''' in cents.
    ''' </summary>
    Dim locVencimentos As Decimal
    ''' <summary>
    ''' Calculation type code set by TesteTpCalculo from the combo text; it filters both the
    ''' employee query and the three financial sums.
    ''' </summary>
    Dim locTpCalculo As Short

    ''' <summary>
    ''' 1, 2 or 3 as GravaArquivo derives it from inSituacaoFuncional; GravaHeader uses it to choose
    ''' the header's last digit and where the header goes.
    ''' </summary>
    Dim LocBeneficiario As Short
    ''' <summary>
    ''' State code used in every InstalacaoVerbasTCE filter; Limpa_form sets it, and it passes
    ''' through supDuplicaAspas before entering SQL.
    ''' </summary>
    Dim locUF As VB6FixedString
    Dim locTxtNomeArq As String
    ''' <summary>
    ''' Buffered lines for the INAT and PENS outputs; ReDim(0) leaves slot 0 empty and lines start
    ''' at index 1, which is where Gera's write loops begin.
    ''' </summary>
    Dim locInativo() As String
    Dim locPensionista() As String
    Dim locA As String
    Dim locDtNascimentoConjuge
    Dim locDtNascimentoCacula
    Dim locNrFilhos As Short
    Dim locTempo As Short
    Dim LocDtFim
    Dim LocDtInicio
    Dim LocNrInscricao As Double
    Dim LocNmEmpresa As String
    Dim locMesDataBase As Short
    ''' <summary>
    ''' Set in GravaArquivo: T when the admission date is before the competency, otherwise a single
    ''' space, which GravaPensionista writes as V.
    ''' </summary>
    Dim locDuracao As VB6FixedString
    Dim LocEfetivo
    ''' <summary>
    ''' Value of the InConcurso attribute; only S lets an employee reach GravaAtivo.
    ''' </summary>
    Dim LocConcurso As VB6FixedString

    Dim LocTabelaPRO() As typQualquer
    Dim LocTabelaNOR() As typQualquer
    Dim x As Short

    ''' <summary>
    ''' Reopens channel 1 for output on whatever path txtNMArquivoIntegracao holds, so Gera sets
    ''' that text before each call; Output mode creates the file or empties an existing one.
    ''' </summary>
    Private Sub AbreArquivo()

        Call VB6FileMethods.FileClose6(1)

        ' Cleared so that a caller running under On Error Resume Next sees only the error raised
        ' by the open itself.
        Err.Number = 0

        VB6FileMethods.FileOpen6(1, Trim(txtNMArquivoIntegracao.Text), OpenMode.Output)

    End Sub

    ''' <summary>
    ''' Returns True (-1 as a Short) when CARGO has a row with TPCARGO 2 for the given code,
    ''' otherwise 0, including when the query cannot be opened; GravaArquivo requires a non-zero
    ''' result before calling GravaAtivo.
    ''' </summary>
    Private Function BuscaCargo(ByVal pCargo As Object) As Short

        BuscaCargo = 0

        ' The code is concatenated without quotes, so it must be a numeric value.
        glbSQL = "SELECT * FROM CARGO WHERE TPCARGO = 2 and CDCARGO = " & pCargo

        ' Without a recordset argument the result lands in the shared glbSnapShot, which is closed
        ' before returning.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipodeCursor.supSnapShot, glbPlataforma) Then
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            BuscaCargo = True
        End If

        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Fills the combo with the descriptions of TipoCalculo rows whose code is 9, read from the
    ''' general database rather than the company one, then selects an entry and resolves
    ''' locTpCalculo through TesteTpCalculo.
    ''' </summary>
    Private Sub carregaTpCalculo()

        glbSQL = "select * from TipoCalculo "
        glbSQL = glbSQL & " where cdTipoCalculo = 9 "
        glbSQL = glbSQL & " order by cdtipoCalculo ASC"

        Dim snpTpCalculo As DAORecordset

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, supTipodeCursor.supSnapShot, glbPlataforma, snpTpCalculo) Then Exit Sub

        With cboTipoCalculo
            cboTipoCalculo.Clear()

            While Not snpTpCalculo.EOF
                .AddItem(snpTpCalculo("dsTipoCalculo").Value)
                snpTpCalculo.MoveNext()
            End While
            snpTpCalculo.Close()

            ' ListIndex is -1 after Clear; setting 0 makes the combo text the first description so
            ' TesteTpCalculo can find its code.
            If .ListIndex = -1 Then
                .ListIndex = 0
            End If

            ' se só há um elemento na lista,
            ' chama o combo por programação
            Call TesteTpCalculo()

        End With

    End Sub

    ''' <summary>
    ''' Runs the whole export. Exits before the hourglass is shown leave the form untouched; once
    ''' the employee query is open, the run ends at the Limpa label, which drops the work table and
    ''' resets the form.
    ''' </summary>
    Private Sub Gera()
        Dim snp As DAORecordset
        Dim x As Short

        ' ConsisteData shows its own message and moves focus to Seleciona; LocTemErro is never
        ' assigned in this class, so it keeps its default and the comparison matches only a False
        ' (0) result.
        If LocTemErro = ConsisteData("MskDtCompetencia") Then
            Exit Sub
        End If

        ' The mask holds mm/yyyy, so prefixing 01/ gives the first day of the month; this replaces
        ' whatever cmdSeleciona_Click stored earlier.
        locDtCompetencia = VB6Methods.CDate6("01/" & mskdtCompetencia.FormattedText)

        ' The parameter row supplies cdMesDataBase, which GravaHeader writes as two digits;
        ' without a row nothing is generated.
        glbSQL = "SELECT * FROM InstalacaoFundoBB"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipodeCursor.supSnapShot, glbPlataforma, snp) Then
            Exit Sub
        End If
        If snp.EOF Then
            supSMsgBox("Falta instalação das verbas na parametrização.", 48)
            snp.Close()
            Exit Sub
        Else
            locMesDataBase = snp("cdMesDataBase").Value
            snp.Close()
        End If
        ' Verbas of type 2 must be installed for locUF before type 1 is checked; on the non-empty
        ' path the type 1 query stays open in SnpInstalacao until Form_Unload.
        glbSQL = "SELECT * FROM InstalacaoVerbasTCE"
        glbSQL = glbSQL & " where SGUF = '" & supDuplicaAspas(locUF.Value) & "'"
        glbSQL = glbSQL & " and CdTribunal = 0 "
        glbSQL = glbSQL & " and TpVerba = 2 "
        glbSQL = glbSQL & " ORDER BY cdVerba "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipodeCursor.supSnapShot, glbPlataforma, snp) Then
            Exit Sub
        End If
        If snp.EOF Then
            supSMsgBox("Falta instalação das verbas para benefício dos inativos.", 48)
            snp.Close()
            Exit Sub
        Else
            snp.Close()
            glbSQL = "SELECT * FROM InstalacaoVerbasTCE"
            glbSQL = glbSQL & " where SGUF = '" & supDuplicaAspas(locUF.Value) & "'"
            glbSQL = glbSQL & " and CdTribunal = 0 "
            glbSQL = glbSQL & " and TpVerba = 1 "
            glbSQL = glbSQL & " ORDER BY cdVerba "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipodeCursor.supSnapShot, glbPlataforma, SnpInstalacao) Then
                Exit Sub
            End If
            If SnpInstalacao.EOF Then
                supSMsgBox("Falta instalação das verbas para salário dos ativos.", 48)
                SnpInstalacao.Close()
                Exit Sub
            End If
        End If
        ' verifica se a extensão é .TXT, como foi definido
        If InStr(1, txtNMArquivoIntegracao.Text, ".TXT", CompareMethod.Text) > 0 Then
        Else
            supSMsgBox("Extensão do arquivo difere de .TXT", 48)
            Exit Sub
        End If

        ' Starting with single spaces means a path without any backslash leaves a blank name,
        ' which then fails the length test below.
        LocNmDiretorio = " "
        LocNmArquivo.Value = " "

        ' Scans from the end: InStr from position x finds a backslash only once x reaches the last
        ' one, so the loop stops with x on it, or ends with x at 0 if there is none. For
        ' X:\base\0001\PFRGATIV.TXT the folder becomes X:\base\0001\ and the name PFRGATIV.TXT.
        For x = VB6Methods.Len6(txtNMArquivoIntegracao.Text) To 1 Step -1
            If InStr(x, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text) > 0 Then
                LocNmDiretorio = Mid(txtNMArquivoIntegracao.Text, 1, InStr(x, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text))
                LocNmArquivo.Value = Mid(txtNMArquivoIntegracao.Text, VB6Methods.Len6(LocNmDiretorio) + 1, VB6Methods.Len6(txtNMArquivoIntegracao.Text))
                Exit For
            End If
        Next

        If VB6Methods.Len6(Trim(LocNmArquivo.Value)) < 8 Then
            supSMsgBox("Nome do arquivo deve ser composto de nome da entidade + prefixo 'ATIV.TXT'", 48)
            Exit Sub
        End If

        ' Takes the last eight characters of the trimmed name; for PFRGATIV.TXT, 12 characters
        ' long, Mid starts at position 5 and yields ATIV.TXT.
        LocNm2Arquivo.Value = Mid(LocNmArquivo.Value, VB6Methods.Len6(Trim(LocNmArquivo.Value)) - 7, VB6Methods.Len6(Trim(LocNmArquivo.Value)))

        If LocNm2Arquivo.Value <> "ATIV.TXT" Then
            supSMsgBox("Segundo Prefixo do arquivo difere de ATIV.TXT", 48)
            Exit Sub
        End If

        ' The prefix is the text between the last backslash and ATIV.TXT. With the backslash at 13
        ' and ATIV.TXT found at 18, Mid takes 18 - 14 = 4 characters from position 14, giving
        ' PFRG; the ATIV.TXT search ignores case.
        LocNmxArquivo = Trim(Mid(txtNMArquivoIntegracao.Text, x + 1, InStr(x, txtNMArquivoIntegracao.Text, "ATIV.TXT", CompareMethod.Text) - (InStr(x, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text) + 1)))

        If LocNmxArquivo = "" Then
            supSMsgBox("Primeiro Prefixo do arquivo falta informar", 48)
            Exit Sub
        End If

        LocNm1Arquivo.Value = Trim(Mid(txtNMArquivoIntegracao.Text, x + 1, InStr(x, txtNMArquivoIntegracao.Text, "ATIV.TXT", CompareMethod.Text) - (InStr(x, txtNMArquivoIntegracao.Text, "\", CompareMethod.Text) + 1)))
        If LocNmArquivo.Value = "" Then
            LocNmArquivo.Value = txtNMArquivoIntegracao.Text
        End If

        ' Rejects a name that begins with a dot.
        If Strings.Left(LocNmArquivo.Value, 1) = "." Or Strings.Left(LocNmArquivo.Value, 2) = "\." Then
            supSMsgBox("Nome do arquivo inválido.", 48)
            Exit Sub
        End If

        On Error Resume Next
        ' Dir6 on the folder part returns an empty string when nothing is found under that folder
        ' path, which ends the run before any file is touched.
        If VB6Methods.Dir6(LocNmDiretorio) = "" Then
            Call supSMsgBox("O caminho informado é inválido.", vbExclamation)
            Exit Sub
        End If

        On Error Resume Next
        glbArqIntegracaoAberto = 0

        locNomeArquivo = txtNMArquivoIntegracao.Text

        Call VB6FileMethods.FileClose6(locNumeroArquivo)

        ' A free channel is used for the probe so channel 1, which AbreArquivo reopens later, is
        ' left alone.
        locNumeroArquivo = VB6FileMethods.FreeFile6(0)

        LocInExiste = 0
        ' Opening for Input succeeds only if the file exists; with Resume Next active, Err.Number
        ' 0 afterwards means it exists.
        VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Input)

        If Err.Number = 0 Then
            LocInExiste = -1
            ' Yes reopens the file for Output, which empties it and proves it is writable; No
            ' closes it and ends the run without changes.
            If supFMsgBox("Arquivo: " & locNomeArquivo & " já existe. Deseja substituí-lo?", 36, 0) = vbYes Then
                VB6FileMethods.FileClose6(locNumeroArquivo)
                ' ERRO se o arquivo já está sendo utilizado
                Err.Number = 0
                VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Output)
                If Err.Number <> 0 Then
                    ' Error 70 is reported as the file being held in exclusive use by another
                    ' user; any other error as a creation failure.
                    If Err.Number = 70 Then
                        glbMsg = "Arquivo: " & locNomeArquivo
                        glbMsg = glbMsg & vbLf & " já está sendo utilizado em modo exclusivo por outro usuário."
                        supSMsgBox(glbMsg, vbCritical)
                        Exit Sub
                    Else
                        supSMsgBox("Erro na criação do arquivo " & locNomeArquivo, vbExclamation)
                        Exit Sub
                    End If
                End If
                GoTo Continua
            End If
            VB6FileMethods.FileClose6(locNumeroArquivo)
            Exit Sub
        End If

        ' The file did not exist: creating it for Output here checks the path and permissions
        ' before any database work starts.
        VB6FileMethods.FileClose6(locNumeroArquivo)
        ' ERRO se o arquivo já está sendo utilizado
        ' Se na abertura para saída o arquivo não pode ser aberto devido
        ' estar já em uso ou Path/Permissão errado
        Err.Number = 0
        VB6FileMethods.FileOpen6(locNumeroArquivo, locNomeArquivo, OpenMode.Output)
        If Err.Number <> 0 Then
            If Err.Number = 70 Then
                glbMsg = "Arquivo: " & locNomeArquivo
                glbMsg = glbMsg & vbLf & " já está sendo utilizado em modo exclusivo por outro usuário."
                supSMsgBox(glbMsg, vbCritical)
                Exit Sub
            Else
                supSMsgBox("Erro na criação do arquivo " & locNomeArquivo, vbCritical)
                Exit Sub
            End If
        End If
Continua:
        ' The probe channel is closed; the file now exists and is empty, and AbreArquivo will
        ' reopen it on channel 1.
        VB6FileMethods.FileClose6(locNumeroArquivo)
        glbArqIntegracaoAberto = 0

        ' The Enter handler fills a default path only when the box is empty, which guards the path
        ' test below.
        Call txtNMArquivoIntegracao_Enter()
        If txtNMArquivoIntegracao.Text = "" Then
            supSMsgBox("Arquivo de destino Inexistente", 48)
            Exit Sub
        End If

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
        pnlProcesso.Visible = True
        pnlProgresso.Visible = True
        pnlProcesso.Caption = "Selecionando"
        pnlProcesso.Refresh()

        pnlProgresso.FloodPercent = 0
        LocPcProgresso = 0

        LocCdContador = 0
        loccancela = 0

        ' Gera and Seleciona stay disabled during the run; cboTipoCalculo_Leave enables them
        ' again.
        sbbButtonBar.ButtonEnabled("Gera") = False
        sbbButtonBar.ButtonEnabled("Seleciona") = False
        sbbButtonBar.ButtonEnabled("Cancela") = True
        Call supVoltaCampo(sbbButtonBar.Buttons("Cancela"))

        ' Both buffers restart with only the empty slot 0, so lines from an earlier run are not
        ' written again.
        ReDim locInativo(0)
        ReDim locPensionista(0)

        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
        locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        Dim locNivelLotacao As Short
        ' The deeper of the two levels decides the lotação prefix length; when both are 0 no
        ' prefix column is added to the query.
        locNivelLotacao = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, _
                            dadosSelecaoFuncionario.nrNivelTotalizacao, _
                            dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        If locNivelLotacao > 0 Then
            ' The prefix length is the length of Monta_Lotacao's result; for a 5-character result
            ' the query adds left(cdLotacao, 5) as x.
            LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelLotacao))
        End If

        Dim locNomeWork As Object = "Funcionario"
        ' When the selection month differs from glbDtRef's month, or the cedência or função filter
        ' is on, the query runs against a temporary table named Work plus the timer in six digits,
        ' e.g. a Timer6 of 3725.4 gives Work003725; Limpa drops it.
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> VB6Methods.Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            locNomeWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000")
            subTabWorkFuncionarioCriacao(locNomeWork, dadosSelecaoFuncionario, False, False, False)
        End If

        ' DISTINCT collapses duplicate rows produced by the joins, leaving one row per contract
        ' and calculation type for the competency.
        glbSQL = "SELECT DISTINCT Pessoa.NrCPF, Funcionario.cdTipoAposentadoria, Funcionario.DtAdmissao, Funcionario.CdMatricula, Pessoa.CdPessoa, Pessoa.Nmfuncionario, Pessoa.DtNascimento, "
        glbSQL = glbSQL & "FichaFinanceira.TpCalculo, Funcionario.DtRescisao, Funcionario.CdAdmissao,  Funcionario.DtAposentadoria, "
        glbSQL = glbSQL & "Funcionario.cdFilial, cdCargo, Pessoa.TpSexo, Funcionario.cdVinculoEmpregaticio, Funcionario.InContribuiInss, Funcionario.InSituacaoFuncional, "
        glbSQL = glbSQL & "Funcionario.CdLocal, Funcionario.SqContrato, Lotacao.cdLotacao, Lotacao.NmLotacao,cdMatriculaTitular,sqContratotitular "

        If locNivelLotacao > 0 Then
            glbSQL = glbSQL & ", left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as x "
        End If

        glbSQL = glbSQL & " FROM Empresa, Funcionario, Pessoa, FichaFinanceira," &
                " Lotacao, Filial" &
                " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa" &
                " AND   Funcionario.CdMatricula = FichaFinanceira.cdMatricula" &
                " AND   Funcionario.SqContrato = FichaFinanceira.sqContrato" &
                " AND   Funcionario.CdLocal = Lotacao.cdLocal" &
                " AND   Funcionario.CdFilial = Filial.CdFilial"
        ' The competency goes in as a #mm/dd/yyyy# literal, independent of regional settings, and
        ' always names a first day of month.
        glbSQL = glbSQL & " AND   FichaFinanceira.DtCompetencia = #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " AND   Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
        glbSQL = glbSQL & funSQLSelecao(locNomeWork, dadosSelecaoFuncionario)
        glbSQL = glbSQL & " and   FichaFinanceira.tpCalculo = " & CStr(locTpCalculo)
        ' subTabWorkFuncionarioSubstituicao rewrites the statement to read the work table where it
        ' names Funcionario.
        If (locNomeWork <> "Funcionario") Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locNomeWork, glbSQL)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipodeCursor.supSnapShot, glbPlataforma, snpFuncionario) Then Exit Sub

        If snpFuncionario.EOF Then
            supSMsgBox("Não há dados para processamento", 48)
        Else
            pnlProcesso.Caption = "Gerando Arquivo "
            pnlProcesso.Refresh()
            pnlProgresso.FloodPercent = 0
            LocPcProgresso = 0
            LocCdContador = 0

            ' Percent advanced per counted step; 50 rows give 2.
            LocPcProgresso = (100 / snpFuncionario.RecordCount)

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            ' The transaction spans the loop and the log entry; cancelling rolls it back and skips
            ' the INAT and PENS files, while commit happens only after both are written.
            supBeginTrans()

            While Not snpFuncionario.EOF

                ' loccancela is True (-1) after Cancela or Escape; answering No clears it and the
                ' loop goes on.
                If loccancela = True Then
                    If supFMsgBox("M0001 - Confirma o cancelamento?", 36, 0) = vbYes Then
                        Call supRollback()
                        GoTo Limpa
                    End If
                    loccancela = 0
                End If

                ' AbreArquivo opens channel 1 on the validated path while LOF6 reports zero
                ' length; reopening a file that holds nothing yet loses nothing.
                If VB6FileMethods.LOF6(1) = 0 Then
                    AbreArquivo()
                End If

                LocCdContador += 1
                pnlProgresso.FloodPercent = CShort(LocCdContador * LocPcProgresso)

                ' GravaArquivo decides whether and where this row is written; it reads the current
                ' row, so it must run before MoveNext.
                GravaArquivo()

                snpFuncionario.MoveNext()

                LocCdContador += 1
                pnlProgresso.FloodPercent = CShort(LocCdContador * LocPcProgresso)
            End While

            ' Channel 1 now holds the header and lines written by GravaHeader and GravaAtivo for
            ' the active path.
            VB6FileMethods.FileClose6(1)
            snpFuncionario.Close()
            snpBeneficiario.Close()

            ' GRAVAR A SAIDA INATIVO

            locTxtNomeArq = LocNmxArquivo & "INAT"

            ' The INAT output goes to the company folder under glbPathDatabase, which may differ
            ' from the folder chosen for ATIV; prefix PFRG and company 1 give a path ending in
            ' 0001\PFRGINAT.TXT.
            If Strings.Right(glbPathDatabase, 1) = "\" Then
                txtNMArquivoIntegracao.Text = glbPathDatabase & VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
            Else
                txtNMArquivoIntegracao.Text = glbPathDatabase & "\" & VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
            End If

            Call AbreArquivo()

            ' Writes the buffer from index 1; when any line exists the header comes first, because
            ' GravaHeader appended it before the first GravaInativo line.
            For locContador = 1 To VB6ArrayMethods.UBound6(locInativo, 1)
                locRegistro = locInativo(locContador)
                VB6FileMethods.FilePrintLine6(1, locRegistro)
            Next

            VB6FileMethods.FileClose6(1)

            ' GRAVAR A SAIDA PENSIONISTA

            locTxtNomeArq = LocNmxArquivo & "PENS"

            If Strings.Right(glbPathDatabase, 1) = "\" Then
                txtNMArquivoIntegracao.Text = glbPathDatabase & VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
            Else
                txtNMArquivoIntegracao.Text = glbPathDatabase & "\" & VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
            End If

            Call AbreArquivo()

            ' Same for the PENS buffer; an empty buffer still leaves an empty file, since
            ' AbreArquivo has created it.
            For locContador = 1 To VB6ArrayMethods.UBound6(locPensionista, 1)
                locRegistro = locPensionista(locContador)
                VB6FileMethods.FilePrintLine6(1, locRegistro)
            Next

            VB6FileMethods.FileClose6(1)

            ' The log entry is recorded inside the open transaction, so it commits together with
            ' the run.
            supLogAtualizacao(sbbButtonBar.Menu, "INC GERA ATUARIAL BB:")

            supCommitTrans()

            supSMsgBox("Processo de geração concluído.", vbInformation)
        End If
' Reached once the employee query is open, whether or not rows were found, and after a confirmed
' cancel; it removes the work table and clears the form.
Limpa:
        If (locNomeWork <> "Funcionario") Then
            subTabWorkFuncionarioDelecao(locNomeWork)
        End If
        supLimpaForm(Me)
        pnlProgresso.Visible = False
        pnlProcesso.Visible = False
        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Resolves locTpCalculo from the chosen or typed description and re-enables the buttons that
    ''' Gera disabled.
    ''' </summary>
    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave
        Try

            If supValidaCampo(cboTipoCalculo) = False Then Exit Sub

            ' verifica a opção digitada no Combo de Tipo de Calculo

            Call TesteTpCalculo()

            sbbButtonBar.ButtonEnabled("Gera") = True
            sbbButtonBar.ButtonEnabled("Seleciona") = True


            Exit Sub
        Catch EX As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Opens the file dialog proposing PFRGATIV.TXT in the company folder; a cancelled or failed
    ''' dialog clears the box, otherwise the box takes the dialog's FileName.
    ''' </summary>
    Private Sub txtNMArquivoIntegracao_ButtonClick() Handles txtNMArquivoIntegracao.ButtonClick

        Dim cFlags As Integer
        Dim cDefaultExt As String
        Dim cFilename As String
        Dim cDialogTitle As String
        Dim cFilterIndex As Short
        Dim cFilter As String

        Try

            VB6Methods.DoEvents6()

            cFlags = 2048
            cDefaultExt = "TXT"
            cFilename = "PFRGATIV.TXT"
            ' Resets the base name so a later Enter on an empty box builds the ATIV path again.
            locTxtNomeArq = "PFRGATIV"

            ' Todas as opções abaixo podem ou não estar presentes dependendo da Flag utilizada.
            cDialogTitle = "Nome do Arquivo para Integração "
            cFilterIndex = 1
            cFilter = "Arq. p/Integração (*.TXT)"
            Dim cAction As Short = 1

            If Seleciona_Arquivo(cFlags, cDefaultExt, cFilename, cDialogTitle, cFilterIndex, cFilter, cAction) <> True Then
                txtNMArquivoIntegracao.Text = ""
            Else
                txtNMArquivoIntegracao.Text = cmd.FileName
            End If

            Call supVoltaCampo(sbbButtonBar)

        Catch EX As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Routes the Seleciona, Cancela and Gera keys; an error from any of them ends here with a
    ''' translated message instead of supTrataErro.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case parEvento

                Case "Seleciona"
                    Call cmdSeleciona_Click()

                Case "Cancela"
                    Call cmdCancela_Click()

                Case "Gera"
                    Call Gera()

                Case Else
                    ' os demais eventos da barra de botões já são tratadas
                    ' de forma correta no form

            End Select
            Exit Sub
        Catch EX As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try
    End Sub

    ''' <summary>
    ''' Only raises the flag; Gera reads it at the top of its next loop pass and asks for
    ''' confirmation.
    ''' </summary>
    Private Sub cmdCancela_Click()
        Try
            loccancela = True
            Exit Sub
        Catch EX As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Restores the idle state: competency shown from the selection end date, counters zeroed so
    ''' the next run writes headers again, the combo reloaded and Cancela disabled.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            LimpaFormNovo(Me)

            mskdtCompetencia.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")

            ' The competency can change only through Seleciona, which rewrites this mask.
            mskdtCompetencia.Enabled = False

            LocTotalAtivo = 0
            LocTotalInativo = 0
            LocTotalPensionista = 0
            locVencimentos = 0

            Call carregaTpCalculo()

            pnlProgresso.FloodPercent = 0
            pnlProcesso.Visible = False
            pnlProgresso.Visible = False

            sbbButtonBar.ButtonEnabled("Cancela") = False

            locTxtNomeArq = "PFRGATIV"

            ReDim locPensionista(0)

            Call supVoltaCampo(cboTipoCalculo)

        Catch EX As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the selection dialog to include terminated employees while hiding its other option
    ''' pages, then copies the chosen end date into the mask; Gera later rederives locDtCompetencia
    ''' from the mask text.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

            frmSeleciona.Show(dadosSelecaoFuncionario)

            mskdtCompetencia.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")
            locDtCompetencia = dadosSelecaoFuncionario.dtAte

        Catch EX As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Appends parCampo to locRegistro left-padded with spaces to parTamanho; a longer value is
    ''' appended whole, e.g. AB with width 5 appends three spaces then AB.
    ''' </summary>
    Private Sub CompletaComBrancos(ByVal parCampo, ByVal parTamanho)
        If VB6Methods.Len6(parCampo) < parTamanho Then
            locRegistro = locRegistro & Space(parTamanho - VB6Methods.Len6(parCampo))
            locRegistro = locRegistro + parCampo
            Exit Sub
        End If
        locRegistro = locRegistro + parCampo
    End Sub

    ''' <summary>
    ''' Zero-padding counterpart, e.g. 42 with width 5 appends 00042; a longer value is appended
    ''' whole.
    ''' </summary>
    Private Sub CompletaComZero(ByVal parCampo, ByVal parTamanho)
        If VB6Methods.Len6(parCampo) < parTamanho Then
            locRegistro = locRegistro & VB6Methods.String6(parTamanho - VB6Methods.Len6(parCampo), "0")
            locRegistro = locRegistro + parCampo
            Exit Sub
        End If
        locRegistro = locRegistro + parCampo
    End Sub

    ''' <summary>
    ''' Returns True (-1) when the mm/yyyy mask passes every check, otherwise shows a message, moves
    ''' focus to Seleciona and returns False; Gera stops on False.
    ''' </summary>
    Private Function ConsisteData(ByVal parNomeCampo As String) As Short

        ConsisteData = True

        ' Prefixing 01/ makes a full date, so an incomplete or impossible mask fails here first.
        If VB6Methods.IsDate6("01/" & mskdtCompetencia.FormattedText) = False Then
            Call supSMsgBox("Data Competência inválida!", 48)

            ConsisteData = False

            Call supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
            Exit Function
        ElseIf Val(Mid(mskdtCompetencia.FormattedText, 1, 2)) > 13 Then
            Call supSMsgBox("Mes Competência fora do limite", 48)

            ConsisteData = False

            Call supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
            Exit Function
        ElseIf Val(Mid(mskdtCompetencia.FormattedText, 4, 4)) > Year(Now) Then
            Call supSMsgBox("Ano Competência maior que ano corrente", 48)

            ConsisteData = False

            Call supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
            Exit Function

        ElseIf Val(Mid(mskdtCompetencia.Text, 1, 2)) = 13 AndAlso Val(Mid(mskdtCompetencia.FormattedText, 4, 4)) < 1998 Then
            Call supSMsgBox("Para Mes Competência " & Val(Mid(mskdtCompetencia.Text, 1, 2)) & ", ano deve ser igual ou superior a 1998", 48)

            ConsisteData = False

            Call supVoltaCampo(sbbButtonBar.Buttons("Seleciona"))
            Exit Function

        End If

    End Function

    ''' <summary>
    ''' Escape cancels only while the progress panel is visible, that is while Gera's loop is
    ''' running.
    ''' </summary>
    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            If KeyCode = Keys.Escape Then

                ' Para o teste da variável
                If pnlProcesso.Visible = True Then
                    loccancela = True
                End If
            End If

        Catch EX As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Order matters: Limpa_form sets locUF and the buffers, LeituraEmpresa loads the header data
    ''' and carregaTpCalculo sets locTpCalculo, all of which Gera relies on; the competency then
    ''' starts at glbDtRef.
    ''' </summary>
    Private Sub Form_Load()
        Try

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            ajustaPropriedadesPadrao(Me)

            Call Limpa_form()

            Call LeituraEmpresa()

            Call carregaTpCalculo()

            dadosSelecaoFuncionario.dtAte = glbDtRef
            locDtCompetencia = glbDtRef

            mskdtCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mm/yyyy")

            locTxtNomeArq = "PFRGATIV"

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch EX As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Paint()

    End Sub

    ''' <summary>
    ''' Closes any recordset the form still holds; Resume Next lets it continue past one that is
    ''' already closed or cannot be closed.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next
        If SnpInstalacao IsNot Nothing Then
            SnpInstalacao.Close()
        End If
        If snpFicha IsNot Nothing Then
            snpFicha.Close()
        End If

        If snpFuncionario IsNot Nothing Then
            snpFuncionario.Close()
        End If
        If snpBeneficiario IsNot Nothing Then
            snpBeneficiario.Close()
        End If
        If snpConjuge IsNot Nothing Then
            snpConjuge.Close()
        End If
        If snpDependente IsNot Nothing Then
            snpDependente.Close()
        End If

        If snpWork IsNot Nothing Then
            snpWork.Close()
        End If

    End Sub

    ''' <summary>
    ''' Returns pLinha in upper case, with accented vowels, ç, ñ, ý and ÿ reduced to their base
    ''' letter, º to O and ª to A, and any other character outside codes 32 to 126 replaced by a
    ''' space, so the length is kept. José Conceição becomes JOSE CONCEICAO.
    ''' </summary>
    Private Function funTiraAcentuacao(ByVal pLinha)
        Dim locLetra As String
        Dim locNovaLinha As String

        Dim loc As Short

        locLetra = ""
        locNovaLinha = ""
        For loc = 1 To VB6Methods.Len6(pLinha)

            On Error GoTo funTiraAcentuacao_err
            On Error Resume Next

            locLetra = Mid(pLinha, loc, 1)
            Select Case locLetra
                Case "á", "à", "â", "ä", "ã"
                    locLetra = "A"
                Case "Á", "À", "Â", "Ä", "Ã"
                    locLetra = "A"
                Case "é", "è", "ê", "ë"
                    locLetra = "E"
                Case "É", "È", "Ê", "Ë"
                    locLetra = "E"
                Case "í", "ì", "î", "ï"
                    locLetra = "I"
                Case "Í", "Ì", "Î", "Ï"
                    locLetra = "I"
                Case "ó", "ò", "ô", "ö", "õ"
                    locLetra = "O"
                Case "Ó", "Ò", "Ô", "Ö", "Õ"
                    locLetra = "O"
                Case "ú", "ù", "û", "ü"
                    locLetra = "U"
                Case "Ú", "Ù", "Û", "Ü"
                    locLetra = "U"
                Case "ý", "ÿ"
                    locLetra = "Y"
                Case "Ý"
                    locLetra = "Y"
                Case "ç"
                    locLetra = "C"
                Case "Ç"
                    locLetra = "C"
                Case "ñ"
                    locLetra = "N"
                Case "Ñ"
                    locLetra = "N"
                Case "º"
                    locLetra = "O"
                Case "ª"
                    locLetra = "A"
                Case Else
                    ' Printable ASCII passes unchanged and is upper-cased with the rest at the
                    ' end.
                    If Asc(locLetra) > 31 And Asc(locLetra) < 127 Then
                    Else
                        locLetra = " "
                    End If

            End Select
            locNovaLinha = locNovaLinha & locLetra

        Next

        funTiraAcentuacao = UCase(locNovaLinha)

        Exit Function

funTiraAcentuacao_err:

        Call supSMsgBox("Ocorreu um erro na conversão da acentuação!", 16)

    End Function

    ''' <summary>
    ''' Decides for the current snpFuncionario row whether a line is produced and which writer
    ''' builds it. A row is skipped when a transfer record of type E with inTransferencia O is dated
    ''' after the competency start; otherwise inSituacaoFuncional 1 takes the GravaAtivo path, 2
    ''' goes to GravaInativo and any other value to GravaPensionista.
    ''' </summary>
    Private Sub GravaArquivo()

        On Error Resume Next
        ' Both hold the competency as dd/mm/yyyy text; only LocDtInicio is compared below.
        LocDtInicio = VB6Methods.Format6(locDtCompetencia, "dd/mm/yyyy")
        LocDtFim = VB6Methods.Format6(locDtCompetencia, "dd/mm/yyyy")

        glbSQL = "SELECT  DtTransferencia, inTransferencia "
        glbSQL = glbSQL & " FROM HistoricoLotacao "
        glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpFuncionario("sqContrato").Value
        glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = ""E"""
        glbSQL = glbSQL & " AND HistoricoLotacao.inTransferencia = ""O"""

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipodeCursor.supSnapShot, glbPlataforma) Then
            Exit Sub
        End If

        ' Only the first matching transfer row is tested; a transfer dated in a later month than
        ' the competency drops the employee from this run.
        If glbSnapShot.EOF = False Then
            If VB6Methods.CDate6(LocDtInicio) < VB6Methods.CDate6(glbSnapShot("DtTransferencia").Value) Then
                glbSnapShot.Close()
                Exit Sub
            End If
        End If
        glbSnapShot.Close()

        LocBeneficiario = 1
        locDuracao.Value = " "

        If snpFuncionario("inSituacaoFuncional").Value = 1 Then
        ElseIf snpFuncionario("inSituacaoFuncional").Value = 2 Then
            LocBeneficiario = 2
        Else
            LocBeneficiario = 3
        End If


        ' Gerar a saída para pensionistas
        If LocBeneficiario = 3 Then
            ' Admissions after the competency date are left out; admission before it sets the T
            ' flag, and admission exactly on that first day keeps the blank that becomes V.
            If VB6Methods.CDate6(snpFuncionario("dtAdmissao").Value) > VB6Methods.CDate6(locDtCompetencia) Then
                Exit Sub
            End If
            If VB6Methods.IsDate6(snpFuncionario("dtAdmissao").Value) Then
                If VB6Methods.CDate6(snpFuncionario("dtAdmissao").Value) < VB6Methods.CDate6(locDtCompetencia) Then
                    locDuracao.Value = "T"
                End If
            End If
            GravaPensionista()
            Exit Sub
        ElseIf LocBeneficiario = 2 Then
            GravaInativo()
            Exit Sub
        Else
            ' A termination date before the competency excludes the employee; an empty or non-date
            ' termination keeps them.
            If VB6Methods.IsDate6(snpFuncionario("dtRescisao").Value) Then
                If VB6Methods.CDate6(snpFuncionario("dtRescisao").Value) < VB6Methods.CDate6(locDtCompetencia) Then
                    Exit Sub
                End If
            End If

            LocConcurso.Value = ""
            ' Only an InConcurso value of S, together with a cargo accepted by BuscaCargo, leads
            ' to a line.
            LocConcurso.Value = BuscaInformacaoFuncionario(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, "InConcurso")

            If LocConcurso.Value <> "S" Then
            Else
                LocEfetivo = False
                LocEfetivo = BuscaCargo(snpFuncionario("cdCargo").Value)
                If LocEfetivo Then
                    GravaAtivo()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds a line in this order: CPF as 11 digits, name in 25 columns, birth date as
    ''' MskDtNumerica renders it or eight zeros, sex, LeFicha's total in cents as 9 digits,
    ''' locNrFilhos as one digit, admission date, the 3-column code from ProcuraTipoAposentadoria
    ''' and the months from admission to competency as 3 digits. The line is written directly to
    ''' channel 1.
    ''' </summary>
    Private Sub GravaAtivo()

        LocTotalAtivo += 1

        ' The first line of the run is preceded by the header.
        If LocTotalAtivo = 1 Then
            GravaHeader()
        End If
        locRegistro = VB6Methods.Format6(CDbl(snpFuncionario("nrCPF").Value), "00000000000")

        locNome = funTiraAcentuacao(snpFuncionario("nmFuncionario").Value)
        ' The LimpaDados result is cut to 25 and trimmed, then padded with spaces back to exactly
        ' 25 columns.
        locNome = Trim(Strings.Left(LimpaDados(locNome, 0), 25))
        locRegistro = locRegistro + Mid(locNome, 1, 25) + Space(25 - VB6Methods.Len6(Mid(locNome, 1, 25)))

        If VB6Methods.IsDate6(snpFuncionario("DtNascimento").Value) Then
            ' The masked control reshapes the date into the text that is appended; its mask
            ' decides the exact form.
            MskDtNumerica.Text = snpFuncionario("DtNascimento").Value
            locRegistro = locRegistro + MskDtNumerica.Text
        Else
            locRegistro = locRegistro + VB6Methods.String6(8, "0")
        End If

        locRegistro = locRegistro & UCase(snpFuncionario("tpSexo").Value)

        Call LeFicha()
        ' Amounts go in cents: 1234.56 becomes 123456 and prints as 000123456.
        locRegistro = locRegistro + VB6Methods.Format6(locVencimentos * 100, "000000000")

        Call LeConjuge()
        Call LeDependente()

        locRegistro = locRegistro + VB6Methods.Format6(locNrFilhos, "0")

        If VB6Methods.IsDate6(snpFuncionario("dtAdmissao").Value) Then
            MskDtNumerica.Text = snpFuncionario("dtAdmissao").Value
            locRegistro = locRegistro + MskDtNumerica.Text
        Else
            locRegistro = locRegistro + VB6Methods.String6(8, "0")
        End If

        glbItemSelect = CStr(ProcuraTipoAposentadoria(snpFuncionario("cdCargo").Value))
        ' NOR, PRO or blank, padded to 3 columns.
        locRegistro = locRegistro + Mid(glbItemSelect, 1, 3) + Space(3 - VB6Methods.Len6(Mid(glbItemSelect, 1, 3)))

        ' Calcula o tempo de ingresso no Instituto
        ' foi criado ao invés de leHistorico

        locTempo = VB6VariantMethods.DateDiff6("m", snpFuncionario("dtAdmissao").Value, locDtCompetencia)

        ' DateDiff6 with m counts month boundaries crossed, so an admission in March and a
        ' competency in May of the same year give 2, written as 002.
        locRegistro = locRegistro + VB6Methods.Format6(locTempo, "000")

        VB6FileMethods.FilePrintLine6(1, locRegistro)

    End Sub

    ''' <summary>
    ''' Builds the header: company name in 40 columns, NrInscricao as 14 digits, today and the
    ''' competency as ddmmyyyy, cdMesDataBase as 2 digits and a final digit from LocBeneficiario.
    ''' Categories 2 and 3 append it to their buffer so it precedes the buffered lines; category 1
    ''' writes it straight to channel 1.
    ''' </summary>
    Private Sub GravaHeader()

        locNome = funTiraAcentuacao(LocNmEmpresa)
        locNome = Trim(Strings.Left(LimpaDados(locNome, 0), 40))
        locRegistro = Mid(locNome, 1, 40) + Space(40 - VB6Methods.Len6(Mid(locNome, 1, 40)))
        locRegistro = locRegistro + VB6Methods.Format6(LocNrInscricao, "00000000000000")
        locRegistro = locRegistro + VB6Methods.Format6(Now, "ddmmyyyy")
        locRegistro = locRegistro + VB6Methods.Format6(locDtCompetencia, "ddmmyyyy")
        locRegistro = locRegistro + VB6Methods.Format6(locMesDataBase, "00")
        If LocBeneficiario = 2 Then
            locRegistro = locRegistro & "2"
            ReDim Preserve locInativo(VB6ArrayMethods.UBound6(locInativo, 1) + 1)
            locInativo(VB6ArrayMethods.UBound6(locInativo, 1)) = locRegistro
        ElseIf LocBeneficiario = 3 Then
            locRegistro = locRegistro & "3"
            ReDim Preserve locPensionista(VB6ArrayMethods.UBound6(locPensionista, 1) + 1)
            locPensionista(VB6ArrayMethods.UBound6(locPensionista, 1)) = locRegistro
        Else
            locRegistro = locRegistro & "1"
            VB6FileMethods.FilePrintLine6(1, locRegistro)
        End If

    End Sub

    ''' <summary>
    ''' Builds a line and appends it to locInativo: CPF, 25-column name, birth date, sex, LeFicha1's
    ''' type 2 total in cents, retirement date or eight zeros, then cdTpBeneficiario from
    ''' AtuBBCgTpAposentadoria for the person's cdTipoAposentadoria, or 0 when that table has no
    ''' row.
    ''' </summary>
    Private Sub GravaInativo()
        Dim snpCargo As DAORecordset

        LocTotalInativo += 1
        If LocTotalInativo = 1 Then
            GravaHeader()
        End If

        locRegistro = VB6Methods.Format6(CDbl(snpFuncionario("nrCPF").Value), "00000000000")

        locNome = funTiraAcentuacao(snpFuncionario("nmFuncionario").Value)
        locNome = Trim(Strings.Left(LimpaDados(locNome, 0), 25))

        locRegistro = locRegistro + Mid(locNome, 1, 25) + Space(25 - VB6Methods.Len6(Mid(locNome, 1, 25)))

        If VB6Methods.IsDate6(snpFuncionario("DtNascimento").Value) Then
            MskDtNumerica.Text = snpFuncionario("DtNascimento").Value
            locRegistro = locRegistro + MskDtNumerica.Text
        Else
            locRegistro = locRegistro + VB6Methods.String6(8, "0")
        End If

        locRegistro = locRegistro & UCase(snpFuncionario("tpSexo").Value)

        LeFicha1()
        locRegistro = locRegistro + VB6Methods.Format6(locVencimentos * 100, "000000000")

        If VB6Methods.IsDate6(snpFuncionario("DtAposentadoria").Value) Then
            MskDtNumerica.Text = snpFuncionario("DtAposentadoria").Value
            locRegistro = locRegistro + MskDtNumerica.Text
        Else
            locRegistro = locRegistro + VB6Methods.String6(8, "0")
        End If


        glbSQL = "SELECT cdTpAposentadoria, cdTpBeneficiario From AtuBBCgTpAposentadoria "
        glbSQL = glbSQL & " Where"
        glbSQL = glbSQL & " cdTpAposentadoria = " & snpFuncionario("cdTipoAposentadoria").Value

        ' If the lookup cannot be opened the method returns before appending, so no line is
        ' buffered for this person.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipodeCursor.supSnapShot, glbPlataforma, snpCargo) Then Exit Sub
        If Not snpCargo.EOF Then
            locRegistro = locRegistro + snpCargo("cdTpBeneficiario").Value
        Else
            locRegistro = locRegistro & "0"
        End If
        ReDim Preserve locInativo(VB6ArrayMethods.UBound6(locInativo, 1) + 1)
        locInativo(VB6ArrayMethods.UBound6(locInativo, 1)) = locRegistro
    End Sub

    ''' <summary>
    ''' Builds a line and appends it to locPensionista: CPF and name of the record referenced by
    ''' cdMatriculaTitular and sqContratoTitular, or 11 zeros and 25 spaces when none is found, then
    ''' LeFicha2's type 3 total in cents, the current row's own birth date and sex, V or T from
    ''' locDuracao and the admission date.
    ''' </summary>
    Private Sub GravaPensionista()
        Dim snxp As DAORecordset

        LocTotalPensionista += 1
        If LocTotalPensionista = 1 Then
            GravaHeader()
        End If

        glbSQL = "SELECT nrCpf,nmFuncionario FROM Pessoa, Funcionario"
        glbSQL = glbSQL & " WHERE (Pessoa.cdPessoa = Funcionario.cdPessoa)"
        glbSQL = glbSQL & " AND Funcionario.cdMatricula = " & snpFuncionario("cdMatriculaTitular").Value
        glbSQL = glbSQL & " AND Funcionario.sqContrato = " & snpFuncionario("sqContratoTitular").Value

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipodeCursor.supSnapShot, glbPlataforma, snxp) Then Exit Sub
        If Not snxp.EOF Then
            locRegistro = VB6Methods.Format6(snxp("nrCPF").Value, "00000000000")
            locNome = funTiraAcentuacao(snxp("nmFuncionario").Value)
            locNome = Trim(Strings.Left(LimpaDados(locNome, 0), 25))
            locRegistro = locRegistro + Mid(locNome, 1, 25) + Space(25 - VB6Methods.Len6(Mid(locNome, 1, 25)))
        Else
            locRegistro = "00000000000"
            locRegistro = locRegistro + Space(25)
        End If
        snxp.Close()

        Call LeFicha2()
        locRegistro = locRegistro + VB6Methods.Format6(locVencimentos * 100, "000000000")

        If VB6Methods.IsDate6(snpFuncionario("DtNascimento").Value) Then
            MskDtNumerica.Text = snpFuncionario("DtNascimento").Value
            locRegistro = locRegistro + MskDtNumerica.Text
        Else
            locRegistro = locRegistro + VB6Methods.String6(8, "0")
        End If

        locRegistro = locRegistro & UCase(snpFuncionario("tpSexo").Value)

        If locDuracao.Value = " " Then
            locRegistro = locRegistro + VB6Methods.String6(1, "V")
        Else
            locRegistro = locRegistro + VB6Methods.String6(1, "T")
        End If
        ' No filler is written when dtAdmissao is not a date, so such a line ends after the V or T
        ' column.
        If VB6Methods.IsDate6(snpFuncionario("dtAdmissao").Value) Then
            MskDtNumerica.Text = snpFuncionario("dtAdmissao").Value
            locRegistro = locRegistro + MskDtNumerica.Text
        End If

        ReDim Preserve locPensionista(VB6ArrayMethods.UBound6(locPensionista, 1) + 1)
        locPensionista(VB6ArrayMethods.UBound6(locPensionista, 1)) = locRegistro
    End Sub

    ''' <summary>
    ''' Stores the birth date from the first row for CdGrauDependencia 11 in locDtNascimentoConjuge,
    ''' or 0 when there is none; snpConjuge stays open until Form_Unload.
    ''' </summary>
    Private Sub LeConjuge()

        locDtNascimentoConjuge = 0

        glbSQL = "SELECT distinct DtNascimento FROM dependente, Pessoa where dependente.CdPessoa = " & snpFuncionario("cdPessoa").Value
        glbSQL = glbSQL & " and CdGrauDependencia = 11"
        glbSQL = glbSQL & " and dependente.cdpessoadependente = pessoa.cdPessoa"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipodeCursor.supSnapShot, glbPlataforma, snpConjuge) Then Exit Sub
        If Not snpConjuge.EOF Then
            locDtNascimentoConjuge = snpConjuge("DtNascimento").Value
        End If

    End Sub

    ''' <summary>
    ''' Counts distinct birth dates of CdGrauDependencia 21 rows into locNrFilhos; because rows come
    ''' in ascending order, locDtNascimentoCacula ends as the latest date. Two rows with the same
    ''' birth date count once because of DISTINCT.
    ''' </summary>
    Private Sub LeDependente()

        locNrFilhos = 0
        locDtNascimentoCacula = 0

        glbSQL = "SELECT Distinct DtNascimento FROM dependente, Pessoa where dependente.CdPessoa = " & snpFuncionario("cdPessoa").Value
        glbSQL = glbSQL & " and CdGrauDependencia = 21 "
        glbSQL = glbSQL & " and dependente.cdpessoadependente = pessoa.cdPessoa"
        glbSQL = glbSQL & " order by DtNascimento"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipodeCursor.supSnapShot, glbPlataforma, snpDependente) Then Exit Sub
        While snpDependente.EOF = False
            locNrFilhos += 1
            locDtNascimentoCacula = snpDependente("DtNascimento").Value
            snpDependente.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Counts rows over every CdGrauDependencia, while only grade 21 rows update
    ''' locDtNascimentoCacula.
    ''' </summary>
    Private Sub LeDependente2()

        locNrFilhos = 0
        locDtNascimentoCacula = 0

        glbSQL = "SELECT Distinct DtNascimento, CdGrauDependencia FROM dependente, Pessoa where dependente.CdPessoa = " & snpFuncionario("cdPessoa").Value
        glbSQL = glbSQL & " and dependente.cdpessoadependente = pessoa.cdPessoa"
        glbSQL = glbSQL & " order by DtNascimento"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipodeCursor.supSnapShot, glbPlataforma, snpDependente) Then Exit Sub
        While snpDependente.EOF = False
            locNrFilhos += 1
            If snpDependente("cdGrauDependencia").Value = 21 Then
                locDtNascimentoCacula = snpDependente("DtNascimento").Value
            End If
            snpDependente.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Sums VlMensal for the current contract, competency and locTpCalculo over verbas installed
    ''' with TpVerba 1 for locUF and CdTribunal 0, leaving 0 when none match; GravaAtivo uses the
    ''' total.
    ''' </summary>
    Private Sub LeFicha()

        locVencimentos = 0

        glbSQL = "SELECT FichaFinanceira.CdVerba, FichaFinanceira.VlMensal FROM FichaFinanceira, InstalacaoVerbasTCE "

        glbSQL = glbSQL & " Where FichaFinanceira.cdVerba = InstalacaoVerbasTCE.CdVerba "
        ' The parenthesis opened here closes after the competency date, grouping every condition
        ' after the join.
        glbSQL = glbSQL & " and (InstalacaoVerbasTCE.SGUF = '" & supDuplicaAspas(locUF.Value) & "'"
        glbSQL = glbSQL & " and InstalacaoVerbasTCE.TpVerba = 1 "
        glbSQL = glbSQL & " and InstalacaoVerbasTCE.CdTribunal = 0 "

        glbSQL = glbSQL & " and FichaFinanceira.CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("sqContrato").Value
        glbSQL = glbSQL & " and FichaFinanceira.tpCalculo = " & CStr(locTpCalculo)
        glbSQL = glbSQL & " and FichaFinanceira.DtCompetencia = #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy") & "#)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipodeCursor.supSnapShot, glbPlataforma, snpFicha) Then Exit Sub
        While snpFicha.EOF = False
            locVencimentos += snpFicha("VlMensal").Value
            snpFicha.MoveNext()
        End While
        snpFicha.Close()

    End Sub

    ''' <summary>
    ''' Same sum over TpVerba 2, used by GravaInativo.
    ''' </summary>
    Private Sub LeFicha1()

        locVencimentos = 0


        glbSQL = "SELECT FichaFinanceira.CdVerba, FichaFinanceira.VlMensal FROM FichaFinanceira, InstalacaoVerbasTCE "
        glbSQL = glbSQL & " Where FichaFinanceira.cdVerba = InstalacaoVerbasTCE.CdVerba "
        glbSQL = glbSQL & " and (InstalacaoVerbasTCE.SGUF = '" & supDuplicaAspas(locUF.Value) & "'"
        glbSQL = glbSQL & " and InstalacaoVerbasTCE.TpVerba = 2 "
        glbSQL = glbSQL & " and InstalacaoVerbasTCE.CdTribunal = 0 "

        glbSQL = glbSQL & " and FichaFinanceira.CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("sqContrato").Value
        glbSQL = glbSQL & " and FichaFinanceira.tpCalculo = " & CStr(locTpCalculo)
        glbSQL = glbSQL & " and FichaFinanceira.DtCompetencia = #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy") & "#)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipodeCursor.supSnapShot, glbPlataforma, snpFicha) Then Exit Sub
        While snpFicha.EOF = False
            locVencimentos += snpFicha("VlMensal").Value
            snpFicha.MoveNext()
        End While
        snpFicha.Close()

    End Sub

    ''' <summary>
    ''' Same sum over TpVerba 3, used by GravaPensionista.
    ''' </summary>
    Private Sub LeFicha2()

        locVencimentos = 0


        glbSQL = "SELECT FichaFinanceira.CdVerba, FichaFinanceira.VlMensal FROM FichaFinanceira, InstalacaoVerbasTCE "
        glbSQL = glbSQL & " Where FichaFinanceira.cdVerba = InstalacaoVerbasTCE.CdVerba "
        glbSQL = glbSQL & " and (InstalacaoVerbasTCE.SGUF = '" & supDuplicaAspas(locUF.Value) & "'"
        glbSQL = glbSQL & " and InstalacaoVerbasTCE.TpVerba = 3 "
        glbSQL = glbSQL & " and InstalacaoVerbasTCE.CdTribunal = 0 "

        glbSQL = glbSQL & " and FichaFinanceira.CdMatricula = " & snpFuncionario("cdMatricula").Value & " and SqContrato = " & snpFuncionario("sqContrato").Value
        glbSQL = glbSQL & " and FichaFinanceira.tpCalculo = " & CStr(locTpCalculo)
        glbSQL = glbSQL & " and FichaFinanceira.DtCompetencia = #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy") & "#)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipodeCursor.supSnapShot, glbPlataforma, snpFicha) Then Exit Sub
        While snpFicha.EOF = False
            locVencimentos += snpFicha("VlMensal").Value
            snpFicha.MoveNext()
        End While
        snpFicha.Close()

    End Sub
    ''' <summary>
    ''' Sets locTempo to the months from the first matching HistoricoFundoPrevidencia dtInicio to
    ''' the competency, or 0 when there is no row or no valid date.
    ''' </summary>
    Private Sub LeHistorico()
        locTempo = 0

        glbSQL = "Select * from HistoricoFundoPrevidencia "
        glbSQL = glbSQL & " where cdMatricula =" & snpFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " and sqContrato =" & snpFuncionario("sqContrato").Value
        glbSQL = glbSQL & " and cdFundoPrevidencia = 0 "
        glbSQL = glbSQL & " and nrInscricaoFundoPrev = 0 "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipodeCursor.supSnapShot, glbPlataforma, snpWork) Then Exit Sub
        If Not snpWork.EOF Then
            If VB6Methods.IsDate6(snpWork("dtInicio").Value) Then
                locTempo = VB6VariantMethods.DateDiff6("m", snpWork("dtInicio").Value, locDtCompetencia)
            End If
        End If
        snpWork.Close()
    End Sub

    ''' <summary>
    ''' Loads the first Empresa row's inscription number and name for GravaHeader; an empty table
    ''' gives 0 and an empty name, and a failed query leaves both as they were.
    ''' </summary>
    Private Sub LeituraEmpresa()

        glbSQL = "SELECT TOP 1 NrInscricao, NmEmpresa FROM Empresa"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipodeCursor.supSnapShot, glbPlataforma) Then
        Else
            If glbSnapShot.EOF = False Then
                LocNrInscricao = glbSnapShot("nrInscricao").Value
                LocNmEmpresa = glbSnapShot("nmEmpresa").Value
            Else
                LocNrInscricao = 0
                LocNmEmpresa = ""
            End If

            glbSnapShot.Close()
        End If

    End Sub

    ''' <summary>
    ''' Sets the defaults Gera depends on: the base file name, empty buffers and locUF.
    ''' </summary>
    Private Sub Limpa_form()

        Try

            locTxtNomeArq = "PFRGATIV"

            ReDim locInativo(0)
            ReDim locPensionista(0)

            locUF.Value = "FR"
        Catch EX As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps letters and digits, keeps the last space of a run of spaces, turns a dot not followed
    ''' by a space into a space and drops every other character; A..B  C1 gives A  B C1. It uses the
    ''' class fields LocStringNova and locContador as working storage, overwriting them.
    ''' </summary>
    Private Function LimpaCampo(ByVal parCampo) As String

        LocStringNova = ""

        For locContador = 1 To VB6Methods.Len6(parCampo)

            If Mid(parCampo, locContador, 1) = " " AndAlso Mid(parCampo, locContador + 1, 1) = " " Then
            Else
                If Mid(parCampo, locContador, 1) = " " Then
                    LocStringNova = LocStringNova + Mid(parCampo, locContador, 1)
                End If
                If Mid(parCampo, locContador, 1) = "." AndAlso Mid(parCampo, locContador + 1, 1) <> " " Then
                    LocStringNova = LocStringNova + " "
                End If
                If Mid(parCampo, locContador, 1) = "0" Or Mid(parCampo, locContador, 1) = "1" Or Mid(parCampo, locContador, 1) = "2" Or Mid(parCampo, locContador, 1) = "3" Or Mid(parCampo, locContador, 1) = "4" Or Mid(parCampo, locContador, 1) = "5" Or Mid(parCampo, locContador, 1) = "6" Or Mid(parCampo, locContador, 1) = "7" Or Mid(parCampo, locContador, 1) = "8" Or Mid(parCampo, locContador, 1) = "9" Then
                    LocStringNova = LocStringNova + Mid(parCampo, locContador, 1)
                End If
                If UCase(Mid(parCampo, locContador, 1)) = "A" Or UCase(Mid(parCampo, locContador, 1)) = "B" Or UCase(Mid(parCampo, locContador, 1)) = "C" Or UCase(Mid(parCampo, locContador, 1)) = "D" Or UCase(Mid(parCampo, locContador, 1)) = "E" Or UCase(Mid(parCampo, locContador, 1)) = "F" Or UCase(Mid(parCampo, locContador, 1)) = "G" Or UCase(Mid(parCampo, locContador, 1)) = "H" Or UCase(Mid(parCampo, locContador, 1)) = "I" Or UCase(Mid(parCampo, locContador, 1)) = "J" Or UCase(Mid(parCampo, locContador, 1)) = "K" Or UCase(Mid(parCampo, locContador, 1)) = "L" Or UCase(Mid(parCampo, locContador, 1)) = "M" Or UCase(Mid(parCampo, locContador, 1)) = "N" Or UCase(Mid(parCampo, locContador, 1)) = "O" Then
                    LocStringNova = LocStringNova + Mid(parCampo, locContador, 1)
                End If
                If UCase(Mid(parCampo, locContador, 1)) = "P" Or UCase(Mid(parCampo, locContador, 1)) = "Q" Or UCase(Mid(parCampo, locContador, 1)) = "R" Or UCase(Mid(parCampo, locContador, 1)) = "S" Or UCase(Mid(parCampo, locContador, 1)) = "T" Or UCase(Mid(parCampo, locContador, 1)) = "U" Or UCase(Mid(parCampo, locContador, 1)) = "V" Or UCase(Mid(parCampo, locContador, 1)) = "W" Or UCase(Mid(parCampo, locContador, 1)) = "X" Or UCase(Mid(parCampo, locContador, 1)) = "Y" Or UCase(Mid(parCampo, locContador, 1)) = "Z" Then
                    LocStringNova = LocStringNova + Mid(parCampo, locContador, 1)
                End If
            End If

        Next

        LimpaCampo = LocStringNova

    End Function

    ''' <summary>
    ''' Same filtering without digits: Ana2.Lu gives Ana Lu.
    ''' </summary>
    Private Function LimpaNome(ByVal parCampo) As String

        LocStringNova = ""

        For locContador = 1 To VB6Methods.Len6(parCampo)

            If Mid(parCampo, locContador, 1) = " " AndAlso Mid(parCampo, locContador + 1, 1) = " " Then
            Else
                If Mid(parCampo, locContador, 1) = " " Then
                    LocStringNova = LocStringNova + Mid(parCampo, locContador, 1)
                End If
                If Mid(parCampo, locContador, 1) = "." AndAlso Mid(parCampo, locContador + 1, 1) <> " " Then
                    LocStringNova = LocStringNova + " "
                End If
                If UCase(Mid(parCampo, locContador, 1)) = "A" Or UCase(Mid(parCampo, locContador, 1)) = "B" Or UCase(Mid(parCampo, locContador, 1)) = "C" Or UCase(Mid(parCampo, locContador, 1)) = "D" Or UCase(Mid(parCampo, locContador, 1)) = "E" Or UCase(Mid(parCampo, locContador, 1)) = "F" Or UCase(Mid(parCampo, locContador, 1)) = "G" Or UCase(Mid(parCampo, locContador, 1)) = "H" Or UCase(Mid(parCampo, locContador, 1)) = "I" Or UCase(Mid(parCampo, locContador, 1)) = "J" Or UCase(Mid(parCampo, locContador, 1)) = "K" Or UCase(Mid(parCampo, locContador, 1)) = "L" Or UCase(Mid(parCampo, locContador, 1)) = "M" Or UCase(Mid(parCampo, locContador, 1)) = "N" Or UCase(Mid(parCampo, locContador, 1)) = "O" Then
                    LocStringNova = LocStringNova + Mid(parCampo, locContador, 1)
                End If
                If UCase(Mid(parCampo, locContador, 1)) = "P" Or UCase(Mid(parCampo, locContador, 1)) = "Q" Or UCase(Mid(parCampo, locContador, 1)) = "R" Or UCase(Mid(parCampo, locContador, 1)) = "S" Or UCase(Mid(parCampo, locContador, 1)) = "T" Or UCase(Mid(parCampo, locContador, 1)) = "U" Or UCase(Mid(parCampo, locContador, 1)) = "V" Or UCase(Mid(parCampo, locContador, 1)) = "W" Or UCase(Mid(parCampo, locContador, 1)) = "X" Or UCase(Mid(parCampo, locContador, 1)) = "Y" Or UCase(Mid(parCampo, locContador, 1)) = "Z" Then
                    LocStringNova = LocStringNova + Mid(parCampo, locContador, 1)
                End If
            End If
        Next

        LimpaNome = LocStringNova

    End Function

    ''' <summary>
    ''' Returns NOR when CadastroFundoBB lists the cargo with TpCargo 1 for CdFundo 1 and TpProcesso
    ''' 0, else PRO when it is listed with TpCargo 2, else an empty string; the first match wins and
    ''' each query uses glbSnapShot.
    ''' </summary>
    Private Function ProcuraTipoAposentadoria(ByVal pCargo As Object)

        ProcuraTipoAposentadoria = ""

        glbSQL = "SELECT CdCargo FROM CadastroFundoBB "
        glbSQL = glbSQL & " where CdFundo = 1 "
        glbSQL = glbSQL & " and TpProcesso = 0 "
        glbSQL = glbSQL & " and TpCargo = 1 "
        glbSQL = glbSQL & " and CdCargo = " & pCargo

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipodeCursor.supSnapShot, glbPlataforma) Then
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            ProcuraTipoAposentadoria = "NOR"
            glbSnapShot.Close()
            Exit Function
        End If
        glbSnapShot.Close()

        glbSQL = "SELECT CdCargo FROM CadastroFundoBB "
        glbSQL = glbSQL & " where CdFundo = 1 "
        glbSQL = glbSQL & " and TpProcesso = 0 "
        glbSQL = glbSQL & " and TpCargo = 2 "
        glbSQL = glbSQL & " and CdCargo = " & pCargo

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipodeCursor.supSnapShot, glbPlataforma) Then
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            ProcuraTipoAposentadoria = "PRO"
            glbSnapShot.Close()
            Exit Function
        End If
        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Shows the common dialog until a name containing pDefaultExt is chosen, then returns True
    ''' (-1); a cancel, which CancelError turns into an error, or an empty name returns False.
    ''' </summary>
    Private Function Seleciona_Arquivo(ByVal pFlags, _
                                      ByVal pDefaultExt, _
                                      ByVal pFilename, _
                                      ByVal pDialogTitle, _
                                      ByVal pFilterIndex, _
                                      ByVal pFilter, _
                                      ByVal pAction) As Short

        Seleciona_Arquivo = True

        ' Loop para leitura do arquivo
        While True

            On Error Resume Next

            cmd.CancelError = True
            cmd.Flags = pFlags
            cmd.DefaultExt = pDefaultExt
            cmd.FileName = pFilename
            cmd.DialogTitle = pDialogTitle
            cmd.FilterIndex = pFilterIndex
            cmd.Filter = pFilter
            ' The dialog starts in the company folder, glbPathDatabase plus the four-digit company
            ' code.
            cmd.InitDir = glbPathDatabase & "\" & VB6Methods.Format6(glbCdEmpresa, "0000")
            cmd.Action = pAction

            If Err.Number <> 0 Then
                Seleciona_Arquivo = False
                Exit Function
            End If
            If cmd.FileName = "" Then
                Seleciona_Arquivo = False
                Exit Function
            End If

            ' The extension test is a case-insensitive substring search, so any name containing
            ' TXT passes.
            If InStr(1, cmd.FileName, pDefaultExt, CompareMethod.Text) > 0 Then
                Exit While
            Else
                Call supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt, vbExclamation)
            End If

        End While

        On Error Resume Next
        ' For pAction above 1 the chosen file must also already exist.
        If pAction > 1 Then
            If VB6Methods.Dir6(cmd.FileName) = "" Then
                Seleciona_Arquivo = False
            End If
        End If

    End Function

    ''' <summary>
    ''' A description not found gives 9; a query that cannot be opened leaves locTpCalculo
    ''' unchanged.
    ''' </summary>
    Private Sub TesteTpCalculo()

        ' descobrir e armazenar o valor numérico do Tipo de Cálculo
        ' selecionado no Combo

        glbSQL = "select * from TipoCalculo where DsTipoCalculo = '" & supDuplicaAspas(cboTipoCalculo.Text) & "'"

        Dim snpTpCalculo As DAORecordset

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, supTipodeCursor.supSnapShot, glbPlataforma, snpTpCalculo) Then
            Exit Sub
        End If

        If Not snpTpCalculo.EOF Then
            locTpCalculo = snpTpCalculo("cdTipoCalculo").Value
        Else
            locTpCalculo = 9
        End If

        snpTpCalculo.Close()

    End Sub

    ''' <summary>
    ''' Maps CdAdmissao, read through Val, to CdAdmissaoTCE, or an empty string when no row matches;
    ''' it reuses snpWk.
    ''' </summary>
    Private Function TipoAdmissao(ByVal PAdmissao) As Object

        TipoAdmissao = ""

        glbSQL = "SELECT * FROM TipoAdmissao where CdAdmissao = " & Val(PAdmissao)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipodeCursor.supSnapShot, glbPlataforma, snpWk) Then
            Exit Function
        End If

        If Not snpWk.EOF Then
            TipoAdmissao = snpWk("CdAdmissaoTCE").Value
        End If

        Call snpWk.Close()

    End Function

    ''' <summary>
    ''' Fills an empty box with glbPathDatabase, the four-digit company code and locTxtNomeArq plus
    ''' .TXT, adding a backslash only when the base lacks one; base X:\base, company 1 and PFRGATIV
    ''' give X:\base\0001\PFRGATIV.TXT.
    ''' </summary>
    Private Sub txtNMArquivoIntegracao_Enter() Handles txtNMArquivoIntegracao.Enter

        Try

            If txtNMArquivoIntegracao.Text = "" Then

                If Strings.Right(glbPathDatabase, 1) = "\" Then
                    txtNMArquivoIntegracao.Text = glbPathDatabase & VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
                Else
                    txtNMArquivoIntegracao.Text = glbPathDatabase & "\" & VB6Methods.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
                End If
            End If

            Exit Sub
        Catch EX As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Allows backspace, tab, period, digits, colon, letters and backslash; any other key,
    ''' including space, hyphen and underscore, is discarded, so such names can only come from the
    ''' dialog.
    ''' </summary>
    Private Sub txtNMArquivoIntegracao_KeyPress(ByRef KeyAscii As Short) Handles txtNMArquivoIntegracao.KeyPress

        Try

            Select Case KeyAscii

                Case 8, 9, 46, 48 To 57, 58, 65 To 90, 92, 97 To 122

                Case Else
                    ' desconsidera o caracter digitado
                    KeyAscii = 0

            End Select


            Exit Sub
        Catch EX As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Runs supValidaCampo and supCampoPreenchido; either failing only causes an early return.
    ''' </summary>
    Private Sub txtNMArquivoIntegracao_Leave() Handles txtNMArquivoIntegracao.Leave
        Try

            If supValidaCampo(txtNMArquivoIntegracao) = False Then Exit Sub
            If supCampoPreenchido(txtNMArquivoIntegracao) = False Then Exit Sub

            Exit Sub
        Catch EX As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
