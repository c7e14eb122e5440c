' Imports one record into an employee's bank-account history by pulling the account fields out of
' TabTabelaDBArquivo and checking that the employee contract exists in Funcionario. A missing
' contract becomes a line in the error file. Otherwise one transaction makes two hist.Servico
' calls, bank history first and then the financial-record header, committing only after both
' succeed and rolling back on either failure. The class also handles tab validation on the form
' and builds on SUControlador through the form passed to its constructor.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrImportacaoConv

    Inherits SUControlador

    Private locNomeArquivo As String = ""
    Private locNomeArquivoErro As String = ""
    Private locRegistro As String = ""
    ''' <summary>
    ''' Fixed at 14 characters so the record-number column of each error-file line stays aligned.
    ''' </summary>
    Private locNrRegistro As New VB6FixedString(14)
    ''' <summary>
    ''' Fixed at 10 characters for the error-number column of the same error-file layout.
    ''' </summary>
    Private locNrErro As New VB6FixedString(10)
    Private locdsErro As String = ""
    Private locNmDiretorio As String = ""
    Private locNmArquivo As String = ""
    Private locCboTabela As String = ""
    Private locSQL As String = ""

    'TRATAMENTO DE ALGUMAS CAIXAS ESPECÍFICAS

    Private locTabela As String = ""

    'Tratamento para Tabela Estado
    Private LocUf As String = ""

    'Tratamento para Tabela Endereco
    Private locdsEndereco As String = ""
    'Tratamento para Tabela Bairro
    Private LocBairro As String = ""


    ''' <summary>
    ''' Runs once per imported record and reads field values already loaded into TabTabelaDBArquivo.
    ''' Any runtime error jumps to the handler at the end, which logs the failing field instead of
    ''' stopping the import.
    ''' </summary>
    Private Sub AlimentaTabelaHistoricoBancario()
        'Histórico Bancário

        On Error GoTo TrataAlimentaTabelaLoteRegistroFI
        Dim locIndice As Short
        Dim Erro As String = ""

        Dim xRegistro As typQualquer()
        ' Timer gives seconds since midnight, so 3725.4 seconds formats to "Work003725".
        Dim NomeArquivoCarga As String = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
        Dim cd As String = ""
        Dim ce As String = ""
        Dim cf As String = ""
        Dim cg As String = ""
        Dim ch As String = ""
        Dim ci As String = ""
        Dim cj As String = ""
        Dim ck As String = ""

        ' Resets the shared key values so a record missing cdmatricula or sqcontrato cannot reuse
        ' the previous record's keys.
        LocSqMovimento = 0
        LoccdMatricula = 0
        locSqcontrato = 0
        locSubstitui = False

        'Retira o "Enter" do último campo
        glbItemSelect = ""
        ReDim xRegistro(0)        'Registro com os campos de Origem
        glbItemSelect = Mid(glbItemSelect, 2, VB6Methods.Len6(glbItemSelect))

        ReDim xRegistro(0)        'Registro com os campos de Origem
        Do While glbItemSelect <> ""
            ' Adds one slot per field that RetiraRetorno returns. The loop ends only once
            ' glbItemSelect is empty.
            ReDim Preserve xRegistro(VB6ArrayMethods.UBound6(xRegistro, 1) + 1)
            xRegistro(VB6ArrayMethods.UBound6(xRegistro, 1)).campo1 = RetiraRetorno()
        Loop

        ' Reads entries 1 to UBound through locIndice + 1, so entry 0 is never examined. If a
        ' field name appears twice, the later value wins.
        For locIndice = 0 To VB6ArrayMethods.UBound6(TabTabelaDBArquivo, 1) - 1

            'Verifica Se é Chave para Gravar (Quando É Manutenção)
            If LCase(Trim(TabTabelaDBArquivo(locIndice + 1).nmCampo)) = "cdmatricula" Then
                ' The key fields and dthistorico are trimmed. The remaining fields keep their raw
                ' text, which Val later parses, ignoring leading blanks.
                LoccdMatricula = Trim(TabTabelaDBArquivo(locIndice + 1).dsConteudoCampo)
            End If
            If LCase(Trim(TabTabelaDBArquivo(locIndice + 1).nmCampo)) = "sqcontrato" Then
                locSqcontrato = Trim(TabTabelaDBArquivo(locIndice + 1).dsConteudoCampo)
            End If
            'Separa Campos da Tabela HistoricoFuncionario
            If LCase(Trim(TabTabelaDBArquivo(locIndice + 1).nmCampo)) = "dthistorico" Then
                cd = Trim(TabTabelaDBArquivo(locIndice + 1).dsConteudoCampo)
            End If
            If LCase(Trim(TabTabelaDBArquivo(locIndice + 1).nmCampo)) = "nrbancocc" Then
                ce = Trim(TabTabelaDBArquivo(locIndice + 1).dsConteudoCampo)
            End If
            If LCase(Trim(TabTabelaDBArquivo(locIndice + 1).nmCampo)) = "nragenciacc" Then
                cf = TabTabelaDBArquivo(locIndice + 1).dsConteudoCampo
            End If
            If LCase(Trim(TabTabelaDBArquivo(locIndice + 1).nmCampo)) = "nrcontacorrente" Then
                cg = TabTabelaDBArquivo(locIndice + 1).dsConteudoCampo
            End If
            If LCase(Trim(TabTabelaDBArquivo(locIndice + 1).nmCampo)) = "dgcontacorrente" Then
                ch = TabTabelaDBArquivo(locIndice + 1).dsConteudoCampo
            End If
            If LCase(Trim(TabTabelaDBArquivo(locIndice + 1).nmCampo)) = "tpcontacc" Then
                ci = TabTabelaDBArquivo(locIndice + 1).dsConteudoCampo
            End If
            If LCase(Trim(TabTabelaDBArquivo(locIndice + 1).nmCampo)) = "tppensao" Then
                cj = TabTabelaDBArquivo(locIndice + 1).dsConteudoCampo
            End If
            If LCase(Trim(TabTabelaDBArquivo(locIndice + 1).nmCampo)) = "cdbeneficiario" Then
                ck = TabTabelaDBArquivo(locIndice + 1).dsConteudoCampo
            End If
        Next

        'Antes de Gravar Verificar Se Existe Matricula
        glbSQL = "Select cdpessoa, dtAdmissao from Funcionario"
        glbSQL &= " where cdMatricula =" & LoccdMatricula
        glbSQL &= "   and sqContrato =" & locSqcontrato
        ' Uses the matricula/contract pair to look up cdPessoa. The result set is exposed through
        ' glbSnapShot.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
            Dim cdPessoa As Double
            cdPessoa = 0
            If Not glbSnapShot.EOF Then
                cdPessoa = glbSnapShot("cdPessoa").Value
            End If
            glbSnapShot.Close()
            ' No matching row leaves cdPessoa at 0. That record is logged as an error and skipped
            ' before any transaction starts.
            If cdPessoa = 0 Then
                locdsErro = "Matrícula não Cadastrada. Matric. = " & LoccdMatricula & "/" & locSqcontrato
                locNrErro.Value = "0"
                ' Adds thousands separators to the running record count and right-aligns it in 14
                ' characters; 1234 becomes "1,234" padded on the left.
                locNrRegistro.Value = (VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0))
                glbItemSelect = Erro
                ' Pads the field text to 30 characters plus one space so the error-number column
                ' lines up.
                glbSQL = glbItemSelect & Space(30 - (VB6Methods.Len6(Mid(Trim(CStr(glbItemSelect)), 1, 30)))) & " "
                VB6FileMethods.FilePrintLine6((locNumeroArquivoErro), locNrRegistro.Value & Space(6) & glbSQL & Space(6) & locNrErro.Value & Space(5) & locdsErro)
                glbTotalErros = glbTotalErros + 1
                Exit Sub
            End If

            ' Both service calls below run inside this transaction, so the bank history and the
            ' header are saved together or not at all.
            Call supBeginTrans()

            Dim hist As New clsHistorico
            hist.matricula = LoccdMatricula
            hist.Seq_Contrato = locSqcontrato
            ' Always uses the first day of the history month: a dthistorico in month MM of year
            ' YYYY yields "01/MM/YYYY".
            hist.DataInicioHistorico = "01/" & VB6Methods.Format6(cd, "mm/yyyy", 0, 0)

            '--- 1o Servico
            Dim propriedades As Object = VB6Methods.CreateObject6("Scripting.Dictionary", "")
            ' Mode 1 makes the dictionary keys case-insensitive, so "NrBancoCC" here and
            ' "nrBancoCC" in the second call name the same kind of key.
            propriedades.CompareMode = 1
            Dim serv As String = "propriedades"
            propriedades("nrServico") = enuTipoHistorico.H_Bancario
            propriedades("Acao") = enuH_ServicoClasseHistorico.Servico_Atualiza
            propriedades("cdBeneficiario") = Val(ck)
            propriedades("tpPensao") = Val(cj)
            propriedades("NrBancoCC") = Val(ce)
            propriedades("NrAgenciaCC") = Val(cf)
            propriedades("NrContaCorrente") = Val(cg)
            propriedades("DgContaCorrente") = ch
            propriedades("TpContaCC") = Val(ci)
            ' The service key joins history type, action and the text "propriedades" with "|". A
            ' False result undoes everything done so far in this transaction.
            If Not hist.Servico(enuTipoHistorico.H_Bancario & "|" & enuH_ServicoClasseHistorico.Servico_Atualiza & "|" & serv, propriedades) Then
                hist = Nothing
                propriedades = Nothing
                Call supRollback()
                Exit Sub
            End If
            propriedades = Nothing

            '--- 2o Servico
            propriedades = VB6Methods.CreateObject6("Scripting.Dictionary", "")
            propriedades.CompareMode = 1
            serv = "propriedades"
            ' The header call sends the same bank fields under its own key names. Cargo, salary,
            ' location and date fields are filled with 0, -1 or "NULO".
            propriedades("nrServico") = enuTipoHistorico.H_FichaFinanceiraHeader
            propriedades("Acao") = enuH_ServicoClasseHistorico.Servico_Atualiza
            propriedades("tpRegistro") = 0  '0=Compensação, 1=Transferência
            propriedades("cdCargo") = 0
            propriedades("cdFuncaoCargo") = 0
            propriedades("nrNivelCargo") = 0
            propriedades("cdMotivoCargo") = 0

            propriedades("cdFilial") = -1
            propriedades("cdLocalTrabalho") = -1
            propriedades("cdLocalContracheque") = -1
            propriedades("cdEstruturaSalarial") = 0
            propriedades("cdGrupoFaixaSalarial") = 0
            propriedades("nrSequenciaFaixa") = 0
            propriedades("tpPagamento") = 0
            propriedades("vlSalarioFaixa") = -1
            propriedades("vlCotacaoIndicadorFaixa") = -1
            propriedades("dtInicioFaixa") = "NULO"
            propriedades("dtFinalFaixa") = "NULO"

            propriedades("vlSalarioFixo") = -1
            propriedades("vlCotacaoIndicadorFixo") = -1
            propriedades("dtInicioFixo") = "NULO"
            propriedades("dtFinalFixo") = "NULO"
            propriedades("cdMotivoSalario") = 0

            propriedades("cdVinculoEmpregaticio") = 0
            propriedades("cdGrupoFuncional") = 0

            propriedades("nrBancoCC") = Val(ce)
            propriedades("nrAgenciaCC") = Val(cf)
            propriedades("nrContaCC") = Val(cg)
            propriedades("dgContaCC") = ch
            propriedades("tpContaCC") = Val(ci)
            propriedades("tpPensao") = Val(cj)
            propriedades("cdBeneficiario") = Val(ck)

            propriedades("cdAgenteNocivo") = -1
            ' Records the calling form's name as the origin of the change.
            propriedades("Origem") = Me.Form.Name

            If Not hist.Servico(enuTipoHistorico.H_FichaFinanceiraHeader & "|" & enuH_ServicoClasseHistorico.Servico_Atualiza & "|" & serv, propriedades) Then
                hist = Nothing
                propriedades = Nothing
                Call supRollback()
                Exit Sub
            End If
            propriedades = Nothing
            ' Reached only when both service calls succeeded. Exit Sub keeps the normal path from
            ' falling into the error handler.
            Call supCommitTrans()
            Exit Sub

        End If

' Logs the record count, the error number, the translated message and the content and translated
' name of the field at locIndice + 1, then counts the error.
TrataAlimentaTabelaLoteRegistroFI:
        locNrRegistro.Value = (VB6Methods.Format6(VB6Methods.Format6(VB6Methods.Str6(glbTotalRegistros), "#,###,###,###", 0, 0), "@@@@@@@@@@@@@@", 0, 0))
        locNrErro.Value = (VB6Methods.Str6(Err.Number))
        locdsErro = supRetornaErroTraduzido(Err, True) & " => " & TabTabelaDBArquivo(locIndice + 1).dsConteudoCampo
        VB6FileMethods.FilePrintLine6((locNumeroArquivoErro), locNrRegistro.Value & Space(6) & Mid(TabTabelaDBArquivo(locIndice + 1).nmCampoTraduzido & Space(30), 1, 30) & Space(7) & locNrErro.Value & Space(5) & locdsErro)
        glbTotalErros = glbTotalErros + 1
    End Sub

    '   TAB Do Form
    Overloads Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

        ' A failed tab validation sets Cancel, which keeps the user on the current tab. Exceptions
        ' are passed to supTrataErro rather than thrown.
        Try

            '   Valida TAB
            If Not ValidaTab(Me.Form, picPrincipal) Then Cancel = True

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Hands the owning form to SUControlador, which this controller relies on for Me.Form.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Declared WithEvents so this controller can handle events from the form's cancel button and
    ''' notice panel.
    ''' </summary>
    Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton
    Public WithEvents pnlAviso As SUControls.SUSSPanel
End Class
