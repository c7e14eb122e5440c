' Generates one spreadsheet per competency month. Each file holds each employee's pay totals and
' per-parcela values, pooled from the logged grouping company and the companies grouped under it.
' sbbButtonBar_Grava first checks that the period has parcelas and verba mappings, then subGeracao
' runs four steps in a fixed order. funValidaCriacaoPlanilhas deletes the month files,
' funSelecionaDadosEmpresasAgrupadas fills a shared work table company by company,
' funOrganizaDadosImpressao reads it back into a competency, employee and parcela tree, and
' funImprimeGeraPlanilha writes each month's file from that tree. The steps pass data through
' fields rather than parameters, swap the global modComum.glbDatabaseEmpresaODBC per company and
' restore it, and poll the global glbRelatorioCancelado after DoEvents6 in every long loop.
Option Explicit On
Imports GPClasses
Public Class clrLANVILIXAnexoIII
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Filled by the selection screen in cmdSeleciona_Click. The same instance is later passed to
    ''' the per-company work table creation and to funSQLSelecao, which adds the employee filter to
    ''' the company INSERT. Its cdOrganograma is defaulted inside the company loop when still zero.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona()

    ''' <summary>
    ''' Full path of the current month's file. Both funValidaCriacaoPlanilhas and
    ''' funImprimeGeraPlanilha rebuild it month by month. CriaPlanilha reads it, so it must hold the
    ''' current month's path before that call.
    ''' </summary>
    Private glfDestinoArquivo As String = ""
    Private glfExtensaoPLanilha As String = ""
    Private glfTipoPlanilha As Short
    Friend Structure BROWSEINFO
        Dim hOwner As Integer       'caller's window handle
        Dim pidlRoot As Integer     'pidl of root folder
        Dim pszDisplayName As String   'folder's display name filled on return
        Dim lpszTitle As String   'title of dialog
        Dim ulFlags As Integer      'return flags
        Dim lpfn As Integer    'callback function
        Dim lParam As Integer       'extra info
        Dim iImage As Integer       'output var: where to return the Image index.
    End Structure
    Private Const BIF_RETURNONLYFSDIRS As Short = 1
    Private Const BIF_NEWDIALOGSTYLE As Integer = &H40
    Private Const LMEM_FIXED As Short = &H0
    Private Const LMEM_ZEROINIT As Short = &H40
    Private Const LPTR As Integer = (LMEM_FIXED Or LMEM_ZEROINIT)
    Private Declare Function SHBrowseForFolder Lib "Shell32.dll" Alias _
    "SHBrowseForFolder" (ByRef bBrowse As BROWSEINFO) As Integer
    Private Declare Function GetForegroundWindow Lib "user32" Alias "GetForegroundWindow" () As Integer
    Private Declare Function LocalAlloc Lib "kernel32" Alias "LocalAlloc" (ByVal uFlags As Integer,
    ByVal uBytes As Integer) As Integer
    Private Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByVal pDest As Integer,
    ByVal pSource As String, ByVal dwLength As Integer)
    Private Declare Function SHGetPathFromIDList Lib "Shell32.dll" Alias _
    "SHGetPathFromIDList" (ByVal lL_Item As Integer, ByVal sDir As String) As Integer
    Private Declare Sub CoTaskMemFree Lib "ole32" Alias "CoTaskMemFree" (ByVal hMem As Integer)
    Private Declare Function LocalFree Lib "kernel32" Alias "LocalFree" (ByVal hMem As Integer) As Integer

    Private glfWorkSpaceEmpresa As VBLibrary.DAOWorkspace

    ''' <summary>
    ''' Company codes to process: the logged company followed by the codes grouped under it for the
    ''' reference year, ordered by code.
    ''' </summary>
    Private glfEmpresas As SULibrary.clsContainer
    ''' <summary>
    ''' Flat result of the parcela query in funOrganizaDadosImpressao, one row per competency,
    ''' contract and parcela. It is set to Nothing once the tree in glfCompetenciaGeracao has been
    ''' built from it.
    ''' </summary>
    Private glfGeracao As SULibrary.clsContainer
    ''' <summary>
    ''' One record per competency month. Each record holds a Parcela container, with the titles
    ''' valid that month in Cd_parcela order, and a Funcionario container. Each employee record in
    ''' it has its own Parcelas container of values. funImprimeGeraPlanilha reads only this tree.
    ''' </summary>
    Private glfCompetenciaGeracao As SULibrary.clsContainer
    Private glfLinhasGeracao As SULibrary.clsContainer

    ''' <summary>
    ''' Logged company code, set in Form_Load. The company loop compares each code with it to choose
    ''' between reusing the saved connection with the company's own verba codes, and opening another
    ''' database and translating verbas through Lanvilix_verba_empresa.
    ''' </summary>
    Private glfcdEmpresaAgrupadora As Short
    ''' <summary>
    ''' Holds the logged company's connection while the global is pointed at other companies'
    ''' databases. It is reused for the grouping company inside the loop and restored into the
    ''' global after the loop.
    ''' </summary>
    Private glfdatabaseEmpresaODBCSalva As VBLibrary.DAODatabase

    ''' <summary>
    ''' Writes one file per competency record, so funOrganizaDadosImpressao must have filled
    ''' glfCompetenciaGeracao first. For each month it copies the template through CriaPlanilha and
    ''' hands the path to the report library. It then writes the fixed headers and one header per
    ''' parcela title, then one row per employee. Returns False on error or on a confirmed cancel. A
    ''' failed template copy only leaves the month loop: the code after the loop still shows the
    ''' success message and returns True.
    ''' </summary>
    Private Function funImprimeGeraPlanilha() As Boolean

        Dim strCaminhoCompleto As String = ""
        Dim nmArquivoCompetencia As String = ""

        funImprimeGeraPlanilha = False

        Try

            If SULibrary.modSULIB.supAmbienteDesktop Then
                Me.lblProgresso.Caption = "Gerando planilhas"
            End If

            Me.glfCompetenciaGeracao.MoveFirst()
            Me.cmdCancelaProcesso.Visible = True

            Do While Not Me.glfCompetenciaGeracao.EOF

                ' Must produce the same name as funNmArquivoXLSCompetencia, or
                ' funValidaCriacaoPlanilhas would delete files other than the ones written here.
                ' Month 3 of year Y gives TCE_RJ_ANEXO3_Y_03.
                nmArquivoCompetencia = "TCE_RJ_ANEXO3_" & Year(CDate(Me.glfCompetenciaGeracao.Fields("DtCompetencia").AsString)) & "_" & VBLibrary.VB6Methods.Format6(Month(CDate(Me.glfCompetenciaGeracao.Fields("DtCompetencia").AsString)), "00")

                Me.glfDestinoArquivo = Me.mskDestinoArquivo.Text & "\" & nmArquivoCompetencia & ".xls"

                'Cria a planilha
                If Not CriaPlanilha() Then
                    Exit Do
                End If

                'Monta a string de memória com as definições do relatório
                strCaminhoCompleto = "<ME:00,20><MD:01,00><MS:02,50><MI:02,50><CS:01,30><CI:01,30><ORIENT:2>"
                ' The month's path travels to supXLSInicializaRelatorio inside this definition
                ' string. It is the same path CriaPlanilha has just written the template to.
                strCaminhoCompleto = strCaminhoCompleto + "<CAMINHOARQUIVO=" & Me.glfDestinoArquivo & ">"
                strCaminhoCompleto = strCaminhoCompleto + "<DIRETO=2>"
                strCaminhoCompleto = strCaminhoCompleto + "<CABECALHODIREITO=& &>"

                'Inicializa o relatório
                SULibrary.modSUEXCEL.supXLSInicializaRelatorio(179, strCaminhoCompleto, False)

                ' The sheet is named like the file and is added and selected before the sheet
                ' called Plan1 is deleted.
                SULibrary.modSUEXCEL.supXLSAdicionaPlanilha(nmArquivoCompetencia, 1)

                SULibrary.modSUEXCEL.supXLSSelecionaPlanilha(nmArquivoCompetencia)

                SULibrary.modSUEXCEL.supXLSExcluiPlanilha("Plan1")

                'Montando o título
                Me.glfnrLinhaXLS = 1

                ' Fixed headers occupy columns 1 to 11 in the order of enumColunasImpressao. Text
                ' columns pass "E" and the three money columns pass "D", matching the data cells
                ' written for each employee.
                SULibrary.modSUEXCEL.supXLSImprimeCelula("Nome", Me.glfnrLinhaXLS, 1, "E", 10, SULibrary.XL_ESTILO.xlNegrito, "", SULibrary.enuIndiceCores.PretoXL, SULibrary.enuIndiceCores.PretoXL, "")
                SULibrary.modSUEXCEL.supXLSImprimeCelula("Matrícula", Me.glfnrLinhaXLS, 2, "E", 10, SULibrary.XL_ESTILO.xlNegrito, "", SULibrary.enuIndiceCores.PretoXL, SULibrary.enuIndiceCores.PretoXL, "")
                SULibrary.modSUEXCEL.supXLSImprimeCelula("CPF", Me.glfnrLinhaXLS, 3, "E", 10, SULibrary.XL_ESTILO.xlNegrito, "", SULibrary.enuIndiceCores.PretoXL, SULibrary.enuIndiceCores.PretoXL, "")
                SULibrary.modSUEXCEL.supXLSImprimeCelula("Regime", Me.glfnrLinhaXLS, 4, "E", 10, SULibrary.XL_ESTILO.xlNegrito, "", SULibrary.enuIndiceCores.PretoXL, SULibrary.enuIndiceCores.PretoXL, "")
                SULibrary.modSUEXCEL.supXLSImprimeCelula("Cargo", Me.glfnrLinhaXLS, 5, "E", 10, SULibrary.XL_ESTILO.xlNegrito, "", SULibrary.enuIndiceCores.PretoXL, SULibrary.enuIndiceCores.PretoXL, "")
                SULibrary.modSUEXCEL.supXLSImprimeCelula("Lotação", Me.glfnrLinhaXLS, 6, "E", 10, SULibrary.XL_ESTILO.xlNegrito, "", SULibrary.enuIndiceCores.PretoXL, SULibrary.enuIndiceCores.PretoXL, "")
                SULibrary.modSUEXCEL.supXLSImprimeCelula("Bruto", Me.glfnrLinhaXLS, 7, "D", 10, SULibrary.XL_ESTILO.xlNegrito, "", SULibrary.enuIndiceCores.PretoXL, SULibrary.enuIndiceCores.PretoXL, "")
                SULibrary.modSUEXCEL.supXLSImprimeCelula("Descontos", Me.glfnrLinhaXLS, 8, "D", 10, SULibrary.XL_ESTILO.xlNegrito, "", SULibrary.enuIndiceCores.PretoXL, SULibrary.enuIndiceCores.PretoXL, "")
                SULibrary.modSUEXCEL.supXLSImprimeCelula("Liquido", Me.glfnrLinhaXLS, 9, "D", 10, SULibrary.XL_ESTILO.xlNegrito, "", SULibrary.enuIndiceCores.PretoXL, SULibrary.enuIndiceCores.PretoXL, "")
                SULibrary.modSUEXCEL.supXLSImprimeCelula("Admissão", Me.glfnrLinhaXLS, 10, "E", 10, SULibrary.XL_ESTILO.xlNegrito, "", SULibrary.enuIndiceCores.PretoXL, SULibrary.enuIndiceCores.PretoXL, "")
                SULibrary.modSUEXCEL.supXLSImprimeCelula("Rescisão", Me.glfnrLinhaXLS, 11, "E", 10, SULibrary.XL_ESTILO.xlNegrito, "", SULibrary.enuIndiceCores.PretoXL, SULibrary.enuIndiceCores.PretoXL, "")

                ' Parcela titles start after the last fixed column. The loop increments before
                ' printing, so the first title lands in column 12, the second in 13, and so on.
                ' This must stay in step with enumColunasImpressao.Rescisao, which the value
                ' placement uses as its base.
                Me.glfnrColunaXLS = 11

                Me.glfCompetenciaGeracao.Fields("Parcela").AsObject.MoveFirst()
                Do While Not Me.glfCompetenciaGeracao.Fields("Parcela").AsObject.EOF
                    Me.glfnrColunaXLS += 1

                    SULibrary.modSUEXCEL.supXLSImprimeCelula(Me.glfCompetenciaGeracao.Fields("Parcela").AsObject("Ds_titulo").AsString, Me.glfnrLinhaXLS, Me.glfnrColunaXLS, "D", 10, SULibrary.XL_ESTILO.xlNegrito, "", SULibrary.enuIndiceCores.PretoXL, SULibrary.enuIndiceCores.PretoXL, "")
                    SULibrary.modSUEXCEL.supXLSAjustaColuna(Me.glfnrColunaXLS, 30)

                    Me.glfCompetenciaGeracao.Fields("Parcela").AsObject.MoveNext()
                Loop
                SULibrary.modSUEXCEL.supXLSPulaLinha(1, Me.glfnrLinhaXLS)

                If SULibrary.modSULIB.supAmbienteDesktop Then
                    ' The progress bar restarts for each month and is hidden again after the
                    ' month's file is finalized.
                    Me.pbAnexo.Value = 0
                    Me.pbAnexo.Visible = True
                End If
                ' Employees come in the order they were inserted, which follows the query's ORDER
                ' BY on matricula and contract.
                Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject.MoveFirst()
                Do While Not Me.glfCompetenciaGeracao.Fields("funcionario").AsObject.EOF

                    If SULibrary.modSULIB.supAmbienteDesktop Then
                        Me.lblProgresso.Caption = "Gerando planilha da competência " & VBLibrary.VB6Methods.Format6(Me.glfCompetenciaGeracao.Fields("DtCompetencia").AsString, "mm/yyyy") & " Matrícula: " & Me.glfCompetenciaGeracao.Fields("funcionario").AsObject("cdMatricula").AsInteger & "/" & VBLibrary.VB6Methods.Format6(Me.glfCompetenciaGeracao.Fields("funcionario").AsObject("sqContrato").AsInteger, "0")
                        ' Percent done by integer division. The employee at index 37 of 200 gives
                        ' 37 * 100 \ 200 = 18.
                        Me.pbAnexo.Value = CSng(Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject.Index * 100 \ Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject.Count)
                        Me.pbAnexo.Refresh()
                    End If
                    ' Lets a pending click on cmdCancelaProcesso run and set glbRelatorioCancelado
                    ' before the check below.
                    VBLibrary.VB6Methods.DoEvents6()
                    If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                        ' Yes finalizes the current report and returns False without the success
                        ' message. No clears the flag and re-enables the button, so a later click
                        ' can cancel again.
                        If SULibrary.modSULIB.supFMsgBox("Confirma cancelamento da geração?",
                                               MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then

                            SULibrary.modSUEXCEL.supXLSFinalizaRelatorio("", "", "", False, True)
                            Exit Function
                        Else
                            SULibrary.modSUPRINT.glbRelatorioCancelado = False
                            Me.cmdCancelaProcesso.Enabled = True
                        End If
                    End If

                    SULibrary.modSUEXCEL.supXLSPulaLinha(1, Me.glfnrLinhaXLS)

                    ' Writes the employee row on the line just advanced to, using the fixed column
                    ' numbers of the header.
                    SULibrary.modSUEXCEL.supXLSImprimeCelula(Me.glfCompetenciaGeracao.Fields("funcionario").AsObject("nmPessoa").AsString, Me.glfnrLinhaXLS, 1, "E", 10)

                    ' Matrícula is shown as matricula and contract joined by a slash: matricula
                    ' 123 with contract 2 gives "123/2".
                    SULibrary.modSUEXCEL.supXLSImprimeCelula(Me.glfCompetenciaGeracao.Fields("funcionario").AsObject("cdMatricula").AsInteger & "/" & VBLibrary.VB6Methods.Format6(Me.glfCompetenciaGeracao.Fields("funcionario").AsObject("sqContrato").AsInteger, "0"), Me.glfnrLinhaXLS, 2, "E", 10)

                    ' Already padded to eleven digits in funOrganizaDadosImpressao, so leading
                    ' zeros lost in the work table's FLOAT column show again here.
                    SULibrary.modSUEXCEL.supXLSImprimeCelula(Me.glfCompetenciaGeracao.Fields("funcionario").AsObject("nrCPF").AsString, Me.glfnrLinhaXLS, 3, "E", 10)

                    SULibrary.modSUEXCEL.supXLSImprimeCelula(Me.glfCompetenciaGeracao.Fields("funcionario").AsObject("dsVinculoEmpregaticio").AsString, Me.glfnrLinhaXLS, 4, "E", 10)

                    SULibrary.modSUEXCEL.supXLSImprimeCelula(Me.glfCompetenciaGeracao.Fields("funcionario").AsObject("dsCargo").AsString, Me.glfnrLinhaXLS, 5, "E", 10)

                    SULibrary.modSUEXCEL.supXLSImprimeCelula(Me.glfCompetenciaGeracao.Fields("funcionario").AsObject("dsLocal").AsString, Me.glfnrLinhaXLS, 6, "E", 10)

                    SULibrary.modSUEXCEL.supXLSImprimeCelula(Me.glfCompetenciaGeracao.Fields("funcionario").AsObject("vlBruto").AsCurrency, Me.glfnrLinhaXLS, 7, "D", 10)

                    SULibrary.modSUEXCEL.supXLSImprimeCelula(Me.glfCompetenciaGeracao.Fields("funcionario").AsObject("vlDescontos").AsCurrency, Me.glfnrLinhaXLS, 8, "D", 10)

                    SULibrary.modSUEXCEL.supXLSImprimeCelula(Me.glfCompetenciaGeracao.Fields("funcionario").AsObject("vlliquido").AsCurrency, Me.glfnrLinhaXLS, 9, "D", 10)

                    SULibrary.modSUEXCEL.supXLSImprimeCelula(Me.glfCompetenciaGeracao.Fields("funcionario").AsObject("dtAdmissao").AsDate, Me.glfnrLinhaXLS, 10, "E", 10)

                    ' The Rescisão cell stays blank when the value reads as zero through
                    ' AsInteger. The SQL that fills the work table returns NULL for a rescission
                    ' later than the last day of the competency month.
                    If Me.glfCompetenciaGeracao.Fields("funcionario").AsObject("dtRescisao").AsInteger <> 0 Then
                        SULibrary.modSUEXCEL.supXLSImprimeCelula(Me.glfCompetenciaGeracao.Fields("funcionario").AsObject("dtRescisao").AsDate, Me.glfnrLinhaXLS, 11, "E", 10)
                    End If

                    ' Fixed column widths. Parcela columns already got width 30 in the header
                    ' loop. Reapplying these on every row leaves the same widths as setting them
                    ' once.
                    SULibrary.modSUEXCEL.supXLSAjustaColuna(1, 50)
                    SULibrary.modSUEXCEL.supXLSAjustaColuna(2, 15)
                    SULibrary.modSUEXCEL.supXLSAjustaColuna(3, 15)
                    SULibrary.modSUEXCEL.supXLSAjustaColuna(4, 35)
                    SULibrary.modSUEXCEL.supXLSAjustaColuna(5, 35)
                    SULibrary.modSUEXCEL.supXLSAjustaColuna(6, 35)
                    SULibrary.modSUEXCEL.supXLSAjustaColuna(7, 15)
                    SULibrary.modSUEXCEL.supXLSAjustaColuna(8, 15)
                    SULibrary.modSUEXCEL.supXLSAjustaColuna(9, 15)
                    SULibrary.modSUEXCEL.supXLSAjustaColuna(11, 12)
                    SULibrary.modSUEXCEL.supXLSAjustaColuna(10, 12)

                    ' Places each of the employee's parcela values under its title. The employee's
                    ' list can be shorter than the title list, and the cells for missing parcelas
                    ' stay empty.
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("Parcelas").AsObject.MoveFirst()

                    Do While Not Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("Parcelas").AsObject.EOF

                        ' LocateWhere positions the competency's Parcela list on the title with
                        ' this code. When no title has the code, the value is not written
                        ' anywhere.
                        If Me.glfCompetenciaGeracao.Fields("Parcela").AsObject.LocateWhere("cd_parcela=" & Me.glfCompetenciaGeracao.Fields("funcionario").AsObject("Parcelas").AsObject("cd_parcela").AsString) Then
                            ' Column is 11 plus the title's position in the Parcela list. It lines
                            ' up with the header only when Index counts the first title as 1: the
                            ' third title was written in column 14 by the header loop.
                            Me.glfnrColunaXLS = enumColunasImpressao.Rescisao + Me.glfCompetenciaGeracao.Fields("Parcela").AsObject.Index

                            SULibrary.modSUEXCEL.supXLSImprimeCelula(Me.glfCompetenciaGeracao.Fields("funcionario").AsObject("Parcelas").AsObject("vlParcela").AsCurrency, Me.glfnrLinhaXLS, Me.glfnrColunaXLS, "D", 10)
                        End If

                        Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("Parcelas").AsObject.MoveNext()
                    Loop

                    Me.glfCompetenciaGeracao.Fields("funcionario").AsObject.MoveNext()
                Loop

                'Finaliza e fecha o Excel
                SULibrary.modSUEXCEL.supXLSFinalizaRelatorio("", "", "", False, True)

                If SULibrary.modSULIB.supAmbienteDesktop Then
                    Me.pbAnexo.Visible = False
                End If

                ' Moves to the next competency only after the current file is finalized, so each
                ' month's report is closed before the next template is copied.
                Me.glfCompetenciaGeracao.MoveNext()
            Loop

            If SULibrary.modSULIB.supAmbienteDesktop Then
                Me.lblProgresso.Caption = ""
            End If

            ' After a No answer the flag has been cleared, so the message still appears. A
            ' confirmed cancel has already returned above.
            If Not SULibrary.modSUPRINT.glbRelatorioCancelado Then
                SULibrary.modSULIB.supSMsgBox("Arquivos gerados com sucesso.",
                                    SULibrary.mdiBotoesMsgBox.Informacao Or
                                    SULibrary.mdiBotoesdeRespostaMsgBox.OK)
            End If

            funImprimeGeraPlanilha = True

        Catch ex As System.Exception

            modRotinas.supTrataErro(Err)

        End Try

    End Function
    ''' <summary>
    ''' Builds the month's file name without folder or extension. The "00" format pads the month, so
    ''' month 7 gives _07. funImprimeGeraPlanilha builds the same pattern inline.
    ''' </summary>
    Private Function funNmArquivoXLSCompetencia(parDtCompetencia As Date) As String

        Return ("TCE_RJ_ANEXO3_" & Year(parDtCompetencia) & "_" & VBLibrary.VB6Methods.Format6(Month(parDtCompetencia), "00"))

    End Function
    ''' <summary>
    ''' Reads back the work table filled by funSelecionaDadosEmpresasAgrupadas, sums each contract's
    ''' verbas into parcelas, and turns the ordered flat rows into the glfCompetenciaGeracao tree in
    ''' a single control-break pass. It needs glbDatabaseEmpresaODBC pointing back at the logged
    ''' company, because the Lanvilix tables are read unqualified and the work table through a
    ''' three-part name. Returns False on query failure, on an empty result, on a confirmed cancel
    ''' or on error.
    ''' </summary>
    Private Function funOrganizaDadosImpressao() As Boolean
        Dim Sql As String = ""
        Dim dtCompetencia As Date
        Dim cdMatricula As Integer
        Dim sqContrato As Short

        funOrganizaDadosImpressao = False

        Try

            Me.glfGeracao = New SULibrary.clsContainer

            If SULibrary.modSULIB.supAmbienteDesktop Then
                Me.lblProgresso.Caption = "Organizando as parcelas"
            End If

            ' Each work-table row joins every parcela its verba belongs to, using only the parcela
            ' rows whose Dt_inicio_validade is the latest one not after that row's competency.
            ' vlParcela multiplies by In_operacao, so with multipliers 1 and -1, verbas of 500 and
            ' 50 in one parcela give 450. The loop below depends on the ORDER BY: competency, then
            ' matricula, contract and parcela.
            Sql = String.Format(
            "SELECT
                              DadosFuncionarioValores.Dtcompetencia,
                              DadosFuncionarioValores.Cdmatricula,
                              DadosFuncionarioValores.Sqcontrato,
                              DadosFuncionarioValores.Nmpessoa,
                              DadosFuncionarioValores.Nrcpf,
                              DadosFuncionarioValores.Dsvinculoempregaticio,
                              DadosFuncionarioValores.Dscargo,
                              DadosFuncionarioValores.Dslocal,
                              DadosFuncionarioValores.Vlbruto,
                              DadosFuncionarioValores.Vldescontos,
                              DadosFuncionarioValores.Vlliquido,
                              DadosFuncionarioValores.Dtadmissao,
                              DadosFuncionarioValores.Dtrescisao,
                              Lanvilix_parcela.Cd_parcela,
                              Lanvilix_parcela.Cd_categoria,
                              Lanvilix_parcela.Ds_titulo,
                              SUM(DadosFuncionarioValores.Vlmensal * Lanvilix_parcela_verba.In_operacao) AS vlParcela 
                         FROM
                             {0}.DBO.{1}  AS DadosFuncionarioValores
                         INNER JOIN Lanvilix_parcela_verba
                                 ON Lanvilix_parcela_verba.Cd_verba = DadosFuncionarioValores.Cdverba
                         INNER JOIN Lanvilix_parcela
                                 ON Lanvilix_parcela.Pkid = Lanvilix_parcela_verba.Fk_parcela
                                AND Lanvilix_parcela.Dt_inicio_validade = (
                                                                         SELECT MAX(Lanvilix_parcela_validade.Dt_inicio_validade)
                                                                           FROM Lanvilix_parcela AS Lanvilix_parcela_validade
                                                                          WHERE Lanvilix_parcela_validade.Dt_inicio_validade <= DadosFuncionarioValores.Dtcompetencia
                                                                      )
                         GROUP BY
                              DadosFuncionarioValores.Dtcompetencia,
                              DadosFuncionarioValores.Cdmatricula,
                              DadosFuncionarioValores.Sqcontrato,
                              DadosFuncionarioValores.Nmpessoa,
                              DadosFuncionarioValores.Nrcpf,
                              DadosFuncionarioValores.Dsvinculoempregaticio,
                              DadosFuncionarioValores.Dscargo,
                              DadosFuncionarioValores.Dslocal,
                              DadosFuncionarioValores.Vlbruto,
                              DadosFuncionarioValores.Vldescontos,
                              DadosFuncionarioValores.Vlliquido,
                              DadosFuncionarioValores.Dtadmissao,
                              DadosFuncionarioValores.Dtrescisao,
                              Lanvilix_parcela.Cd_parcela,
                              Lanvilix_parcela.Cd_categoria,
                              Lanvilix_parcela.Ds_titulo 
                         ORDER BY
                             DadosFuncionarioValores.Dtcompetencia,
                             DadosFuncionarioValores.Cdmatricula,
                             DadosFuncionarioValores.Sqcontrato,
                             Lanvilix_parcela.Cd_parcela ", modComum.NomeDatabaseGPWork, glfNmTabelaTemporariaAgrupadora)

            If Not Me.glfGeracao.LoadFromSQL(Sql, modComum.glbDatabaseEmpresaODBC) Then
                Exit Function
            End If

            ' With no rows nothing is written. The existing month files were already deleted by
            ' funValidaCriacaoPlanilhas earlier in subGeracao.
            If Me.glfGeracao.Count = 0 Then
                SULibrary.modSULIB.supSMsgBox("Não há dados a serem gerados.",
                                    SULibrary.mdiBotoesMsgBox.Informacao Or
                                    SULibrary.mdiBotoesdeRespostaMsgBox.OK)
                Exit Function
            End If

            ' Control-break sentinels: the zero date of VB dates and code 0. The first row
            ' therefore opens a new competency and a new employee unless its values equal these.
            dtCompetencia = #12/30/1899#
            cdMatricula = 0
            sqContrato = 0

            Me.glfCompetenciaGeracao = Nothing
            Me.glfCompetenciaGeracao = New SULibrary.clsContainer

            ' Top level of the tree: the month, its employees, and its parcela titles.
            Me.glfCompetenciaGeracao.AddField("dtCompetencia", SULibrary.enuContainerDataType.DTC_DATE)
            Me.glfCompetenciaGeracao.AddField("Funcionario", SULibrary.enuContainerDataType.DTC_OBJECT)
            Me.glfCompetenciaGeracao.AddField("Parcela", SULibrary.enuContainerDataType.DTC_OBJECT)

            If SULibrary.modSULIB.supAmbienteDesktop Then
                Me.pbAnexo.Value = 0
                Me.pbAnexo.Visible = True

                Me.cmdCancelaProcesso.Visible = True
            End If

            Me.glfGeracao.MoveFirst()
            ' One pass over rows sorted by competency, matricula, contract and parcela. A change
            ' in a key opens a new node, and every row adds one parcela value to the current
            ' employee.
            Do While Not Me.glfGeracao.EOF

                If SULibrary.modSULIB.supAmbienteDesktop Then
                    Me.lblProgresso.Caption = "Organizando as parcelas - Matrícula " & Me.glfGeracao.Fields("cdMatricula").AsString & "/" & Me.glfGeracao.Fields("sqcontrato").AsString
                    ' Percent done by integer division of the row index by the row count, as in
                    ' the other progress loops.
                    Me.pbAnexo.Value = CSng(Me.glfGeracao.Index * 100 \ Me.glfGeracao.Count)
                    Me.pbAnexo.Refresh()
                End If
                VBLibrary.VB6Methods.DoEvents6()
                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    If SULibrary.modSULIB.supFMsgBox("Confirma cancelamento da geração?",
                                           MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then

                        ' A confirmed cancel returns False, so subGeracao stops before anything is
                        ' written.
                        Exit Function
                    Else
                        SULibrary.modSUPRINT.glbRelatorioCancelado = False
                        Me.cmdCancelaProcesso.Enabled = True
                    End If
                End If

                ' A new month inserts a competency record, loads that month's titles, and creates
                ' a fresh employee container. It also resets the matricula and contract sentinels,
                ' so the first employee of the month is inserted even when it matches the last
                ' employee of the previous month.
                If CDate(Me.glfGeracao.Fields("dtCompetencia").AsDate) <> dtCompetencia Then
                    Me.glfCompetenciaGeracao.Insert()
                    Me.glfCompetenciaGeracao.Fields("dtCompetencia").AsDate = Me.glfGeracao.Fields("dtCompetencia").AsDate

                    ' Titles use the same validity rule as the main query, so each parcela summed
                    ' for this month has a title here. Their Cd_parcela order fixes the column
                    ' order in funImprimeGeraPlanilha.
                    Sql = "SELECT Cd_parcela,
                                     Ds_titulo
                                FROM Lanvilix_parcela
                               WHERE Lanvilix_parcela.Dt_inicio_validade = (
                                                                          SELECT MAX(Dt_inicio_validade)
                                                                            FROM Lanvilix_parcela
                                                                           WHERE Dt_inicio_validade <= " & modComum.funSQLAjustaData(CStr(Me.glfGeracao.Fields("dtCompetencia").AsDate)) & "
                                                                       )
                            ORDER BY Cd_parcela "

                    Me.glfCompetenciaGeracao.Fields("Parcela").AsObject = New SULibrary.clsContainer
                    ' A failed title load returns False with the tree partly built. subGeracao
                    ' then stops and releases the containers in its Finally.
                    If Not Me.glfCompetenciaGeracao.Fields("Parcela").AsObject.LoadFromSQL(Sql, modComum.glbDatabaseEmpresaODBC, 0, False) Then
                        Exit Function
                    End If

                    ' Employee fields for this month. Parcelas is itself a container, created per
                    ' employee below.
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject = New SULibrary.clsContainer
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject.AddField("nmPessoa", SULibrary.enuContainerDataType.DTC_INTEGER)
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject.AddField("cdMatricula", SULibrary.enuContainerDataType.DTC_INTEGER)
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject.AddField("sqContrato", SULibrary.enuContainerDataType.DTC_INTEGER)
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject.AddField("nrCPF", SULibrary.enuContainerDataType.DTC_STRING)
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject.AddField("dsVinculoEmpregaticio", SULibrary.enuContainerDataType.DTC_INTEGER)
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject.AddField("dsCargo", SULibrary.enuContainerDataType.DTC_STRING)
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject.AddField("dsLocal", SULibrary.enuContainerDataType.DTC_STRING)
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject.AddField("vlBruto", SULibrary.enuContainerDataType.DTC_CURRENCY)
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject.AddField("vlDescontos", SULibrary.enuContainerDataType.DTC_CURRENCY)
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject.AddField("vlliquido", SULibrary.enuContainerDataType.DTC_CURRENCY)
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject.AddField("dtAdmissao", SULibrary.enuContainerDataType.DTC_DATE)
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject.AddField("dtRescisao", SULibrary.enuContainerDataType.DTC_DATE)
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject.AddField("Parcelas", SULibrary.enuContainerDataType.DTC_OBJECT)

                    'Atualiza a variável de controle da competencia
                    dtCompetencia = CDate(Me.glfGeracao.Fields("dtCompetencia").AsDate)

                    'Reinicializa a matricula
                    cdMatricula = 0
                    sqContrato = 0
                End If

                ' A change in either code starts a new employee record. With rows (10,1), (10,1),
                ' (10,2), (11,1) in one month, this gives three employees, and the first holds two
                ' parcela values.
                If Not (Me.glfGeracao.Fields("cdMatricula").AsInteger = cdMatricula) Or Not (Me.glfGeracao.Fields("sqcontrato").AsInteger = sqContrato) Then
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject.Insert()

                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("nmPessoa").AsString = Me.glfGeracao.Fields("nmPessoa").AsString
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("cdMatricula").AsInteger = Me.glfGeracao.Fields("cdMatricula").AsInteger
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("sqContrato").AsInteger = Me.glfGeracao.Fields("sqContrato").AsInteger
                    ' nrCPF is a FLOAT in the work table, so leading zeros are gone. A format of
                    ' eleven zeros puts them back: 1234567890 becomes 01234567890.
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("nrCPF").AsString = VBLibrary.VB6Methods.Format6(Me.glfGeracao.Fields("nrCPF").AsString, VBLibrary.VB6Methods.String6(11, "0"))
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("dsVinculoEmpregaticio").AsString = Me.glfGeracao.Fields("dsVinculoEmpregaticio").AsString
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("dsCargo").AsString = Me.glfGeracao.Fields("dsCargo").AsString
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("dsLocal").AsString = Me.glfGeracao.Fields("dsLocal").AsString
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("vlBruto").AsCurrency = Me.glfGeracao.Fields("vlBruto").AsCurrency
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("vlDescontos").AsCurrency = Me.glfGeracao.Fields("vlDescontos").AsCurrency
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("vlliquido").AsCurrency = Me.glfGeracao.Fields("vlliquido").AsCurrency
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("dtAdmissao").AsDate = Me.glfGeracao.Fields("dtAdmissao").AsDate
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("dtRescisao").AsDate = Me.glfGeracao.Fields("dtRescisao").AsDate

                    ' Each employee gets its own Parcelas container. Replacing it only happens
                    ' here, when a new employee record has just been inserted.
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("Parcelas").AsObject = New SULibrary.clsContainer
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("Parcelas").AsObject.AddField("Cd_parcela", SULibrary.enuContainerDataType.DTC_INTEGER)
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("Parcelas").AsObject.AddField("Cd_categoria", SULibrary.enuContainerDataType.DTC_INTEGER)
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("Parcelas").AsObject.AddField("Ds_titulo", SULibrary.enuContainerDataType.DTC_STRING)
                    Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("Parcelas").AsObject.AddField("VlParcela", SULibrary.enuContainerDataType.DTC_CURRENCY)

                    ' Remembers the current key so the following rows of the same contract add to
                    ' this employee instead of inserting another.
                    cdMatricula = Me.glfGeracao.Fields("cdMatricula").AsInteger
                    sqContrato = Me.glfGeracao.Fields("sqcontrato").AsInteger
                End If

                ' Every flat row becomes exactly one parcela value under the current employee.
                Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("Parcelas").AsObject.Insert()

                Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("Parcelas").AsObject("Cd_parcela").AsInteger = Me.glfGeracao.Fields("cd_parcela").AsInteger

                Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("Parcelas").AsObject("Cd_categoria").AsInteger = Me.glfGeracao.Fields("Cd_categoria").AsInteger

                Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("Parcelas").AsObject("Ds_titulo").AsString = Me.glfGeracao.Fields("Ds_titulo").AsString

                Me.glfCompetenciaGeracao.Fields("Funcionario").AsObject("Parcelas").AsObject("vlParcela").AsCurrency = Me.glfGeracao.Fields("vlParcela").AsCurrency

                Me.glfGeracao.MoveNext()
            Loop

            If SULibrary.modSULIB.supAmbienteDesktop Then
                Me.lblProgresso.Caption = ""
                Me.cmdCancelaProcesso.Visible = False
            End If
            ' The flat result is no longer needed once the tree holds all its values.
            Me.glfGeracao = Nothing

            funOrganizaDadosImpressao = True

        Catch ex As System.Exception

            modRotinas.supTrataErro(Err)

        Finally

            ' Runs on every exit, including the early Exit Function paths for empty results and
            ' cancels.
            Me.lblProgresso.Caption = ""

        End Try

    End Function
    ''' <summary>
    ''' For each company, points glbDatabaseEmpresaODBC at that company's database and builds a
    ''' per-company employee selection table. It then runs one INSERT ... SELECT that writes
    ''' adjusted monthly values per employee, competency and verba, together with gross, discount
    ''' and net totals, into the shared work table. The work table is created once before the loop
    ''' in the Work database, so all companies' rows land in one table, tagged with cdEmpresa.
    ''' Returns False on error or on a confirmed cancel.
    ''' </summary>
    Private Function funSelecionaDadosEmpresasAgrupadas() As Boolean
        Dim sql As String

        funSelecionaDadosEmpresasAgrupadas = False

        Try

            ' The period as typed in the masks. It bounds the BETWEEN filter on competencies in
            ' every company's INSERT.
            Me.glfDtCompetenciaInicio = VBLibrary.VB6Methods.CDate6(Me.mskdtCompetenciaInicio.FormattedText)
            Me.glfdtCompetenciaFim = VBLibrary.VB6Methods.CDate6(Me.mskdtCompetenciaFim.FormattedText)

            ' The grouped companies are those listed for the year of glbDtRef, not the year of the
            ' chosen months. UNION ALL keeps duplicates. funValidaAbrirTela refuses to open the
            ' form when the logged company is listed in LANVILIX_EMPRESA_AGRUPADA, which keeps it from
            ' appearing twice. The list is never empty, since the first SELECT always yields a
            ' row.
            sql = String.Format(
            "SELECT {0} AS cdEmpresa 
                            UNION ALL 
                           SELECT CD_EMPRESA AS cdEmpresa 
                             FROM LANVILIX_EMPRESA_AGRUPADA 
                            WHERE dt_exercicio = {1}
                         ORDER BY cdEmpresa", modComum.glbCdEmpresa, Year(modComum.glbDtRef))

            Me.glfEmpresas = New SULibrary.clsContainer

            If Not Me.glfEmpresas.LoadFromSQL(sql, modComum.glbDatabaseEmpresaODBC) Then
                Exit Function
            End If

            ' Timer6 gives seconds since midnight, and "000000" rounds it to a whole number, so
            ' 45296.7 gives WorkLANVILIX045297. Names built within the same second are equal.
            Me.glfNmTabelaTemporariaAgrupadora = "WorkLANVILIX" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000")
            ' Created once before the company loop. subGeracao drops it in its Finally, whether or
            ' not the rest of the run succeeds.
            Call Me.subCriaTabelaTemporaria(Me.glfNmTabelaTemporariaAgrupadora)

            ' Saved before the loop so the grouping company can reuse it, and so it can be put
            ' back once other companies have replaced and released the global.
            Me.glfdatabaseEmpresaODBCSalva = modComum.glbDatabaseEmpresaODBC

            If SULibrary.modSULIB.supAmbienteDesktop Then
                Me.pbAnexo.Visible = True
            End If

            ' Clears any earlier cancel so this run starts uncancelled. The later steps rely on
            ' this reset, because they check the flag without clearing it first.
            SULibrary.modSUPRINT.glbRelatorioCancelado = False

            Me.glfEmpresas.MoveFirst()
            Do While Not Me.glfEmpresas.EOF

                If SULibrary.modSULIB.supAmbienteDesktop Then
                    Me.lblProgresso.Caption = "Selecionando informações da empresa " & VBLibrary.VB6Methods.Format6(Me.glfEmpresas.Fields("cdEmpresa").AsString, "0000")
                    ' Progress over companies, using integer division of the index by the count.
                    Me.pbAnexo.Value = CSng(Me.glfEmpresas.Index * 100 \ Me.glfEmpresas.Count)
                End If
                VBLibrary.VB6Methods.DoEvents6()
                If SULibrary.modSUPRINT.glbRelatorioCancelado Then
                    If SULibrary.modSULIB.supFMsgBox("Confirma cancelamento da geração?",
                                           MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then

                        Exit Function
                    Else
                        SULibrary.modSUPRINT.glbRelatorioCancelado = False
                        Me.cmdCancelaProcesso.Enabled = True
                    End If
                End If

                ' Other companies get their own connection through subAbreBancoEmpresa. The
                ' grouping company takes the saved connection back, because a previous iteration
                ' may have closed another company's connection and left the global as Nothing.
                If Me.glfEmpresas.Fields("cdEmpresa").AsInteger <> Me.glfcdEmpresaAgrupadora Then
                    Call Me.subAbreBancoEmpresa(Me.glfEmpresas.Fields("cdEmpresa").AsInteger)
                Else
                    modComum.glbDatabaseEmpresaODBC = Me.glfdatabaseEmpresaODBCSalva
                End If

                'Monta os parâmetros passados pela tela de seleção
                If Me.dadosSelecaoFuncionario.cdOrganograma = 0 Then
                    ' Looked up only while still zero, so the value found through the first
                    ' company's connection is kept for the companies after it, unless the lookup
                    ' returns zero.
                    Me.dadosSelecaoFuncionario.cdOrganograma = modComum.BuscaOrganogramaPrincipal()
                End If

                'Define o nome da tabela temporária Work
                Me.glfnmTabelaSelecionaWork = "WorkLANVILIX" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000")

                'Cria tabelas temporárias Work
                modGPLIB.subTabWorkFuncionarioCriacao(Me.glfnmTabelaSelecionaWork, Me.dadosSelecaoFuncionario, False, False, False)

                ' The column list must stay in step with subCriaTabelaTemporaria and with the
                ' SELECT list that follows. The target is reached through a three-part name
                ' because the statement runs on the company's connection.
                sql = "INSERT INTO " & modComum.NomeDatabaseGPWork & ".DBO." & Me.glfNmTabelaTemporariaAgrupadora & " (
                                  cdEmpresa
                                 ,cdMatricula
                                 ,sqContrato
                                 ,nmPessoa
                                 ,nrCPF
                                 ,dsLocal
                                 ,dtAdmissao
                                 ,dtRescisao
                                 ,dsVinculoEmpregaticio
                                 ,dsCargo
                                 ,dtCompetencia
                                 ,cdVerba
                                 ,vlMensal
                                 ,vlBruto
                                 ,vlDescontos
                                 ,vlliquido
                           )
                           
                           SELECT
                                  cdEmpresa
                                 ,cdMatricula
                                 ,sqContrato
                                 ,nmPessoa
                                 ,nrCPF
                                 ,dsLocal
                                 ,dtAdmissao
                                 ,dtRescisao
                                 ,dsVinculoEmpregaticio
                                 ,dsCargo
                                 ,dtCompetencia
                                 ,cdVerba
                                 ,vlMensal"
                ' vlBruto is the sum of verbas 1155 and 1157 in calculation type Diferenca for the
                ' same contract and competency, read from the current company's FichaFinanceira.
                ' The same value repeats on every verba row of that contract and month.
                sql = sql +
                      "      ,(
                                    SELECT SUM(vlMensal) 
                                      FROM FichaFinanceira AS ValorBruto 
                                     WHERE ValorBruto.dtcompetencia = Tabelaempresa.dtCompetencia
                                       AND ValorBruto.cdmatricula   = Tabelaempresa.cdmatricula 
                                       And ValorBruto.sqContrato    = Tabelaempresa.sqContrato
                                       AND ValorBruto.cdVerba       IN (1155,1157) 
                                       AND ValorBruto.tpCalculo     = " & TipoCalculo.Diferenca & "
                                  ) AS vlBruto"

                ' vlDescontos takes one vlMensal of verba 1156 in type Diferenca for the same
                ' contract and competency, and is NULL when none exists.
                sql = sql +
                      "      ,(
                                    SELECT TOP 1 vlMensal 
                                      FROM FichaFinanceira AS ValorBruto 
                                     WHERE ValorBruto.dtcompetencia = Tabelaempresa.dtCompetencia
                                       AND ValorBruto.cdmatricula   = Tabelaempresa.cdmatricula 
                                       AND ValorBruto.sqContrato    = Tabelaempresa.sqContrato 
                                       AND ValorBruto.cdVerba       IN (1156) 
                                       AND ValorBruto.tpCalculo     = " & TipoCalculo.Diferenca & "
                                  ) AS vlDescontos "

                ' vlLiquido takes one vlMensal of verba 1013 in type Diferenca. The derived table
                ' that follows stamps the company code as a literal, so every inserted row carries
                ' it.
                sql = sql +
                      "      ,(
                                    SELECT TOP 1 vlMensal 
                                      FROM FichaFinanceira as ValorBruto 
                                     WHERE ValorBruto.dtcompetencia = Tabelaempresa.dtCompetencia
                                       AND ValorBruto.cdmatricula   = Tabelaempresa.cdmatricula 
                                       And ValorBruto.sqContrato    = Tabelaempresa.sqContrato
                                       AND ValorBruto.cdVerba       IN (1013) 
                                       AND ValorBruto.tpCalculo     = " & TipoCalculo.Diferenca & "
                                  ) AS vlLiquido 
                             FROM
                                  (
                                    SELECT " & Me.glfEmpresas.Fields("cdEmpresa").AsString & "  AS Cdempresa,
                                           Fichafinanceira.Dtcompetencia,
                                           Fichafinanceira.Cdmatricula,
                                           Fichafinanceira.Sqcontrato,
                                           Pessoa.Nmpessoa,
                                           Pessoa.Nrcpf,
                                           Funcionario.Dtadmissao,"

                ' DATEADD(d,-1,DATEADD(m,1,competency)) is the last day of the competency month
                ' when the competency is stored as the month's first day. A rescission after that
                ' day becomes NULL, and one on or before it is kept.
                sql = sql +
                      "     CASE 
                                 WHEN Funcionario.Dtrescisao > DATEADD(d, -1, DATEADD(m, 1, Fichafinanceira.Dtcompetencia)) 
                                  THEN NULL 
                                 ELSE Funcionario.Dtrescisao 
                                END AS Dtrescisao ,
                                VinculoEmpregaticio.dsvinculoempregaticio,
                                Cargo.Dscargo,
                                LOCAL.Dslocal,"

                ' The grouping company keeps its own verba codes. Other companies report the code
                ' their verba maps to in Lanvilix_verba_empresa, so all rows in the work table
                ' share one code set for the parcela join.
                If Me.glfEmpresas.Fields("cdEmpresa").AsInteger <> Me.glfcdEmpresaAgrupadora Then
                    sql = sql & "     Lanvilix_verba_empresa.Cd_verba_para "
                Else
                    sql = sql & "     Fichafinanceira.cdVerba "
                End If
                sql = sql & "     AS cdVerba, "

                ' Per contract, competency, calculation type, sqHabilitacao and verba, the
                ' innermost query splits Vlmensal by Inretificacao into Vlmes ('B'), Vlretificadoc
                ' ('C') and Vlretificadod ('D'). The CASE then combines them by Verba.Tpcategoria.
                ' For a 'D' verba with Vlmes 100, C 30 and D 10: 110 > 30, so 100 - 30 + 10 = 80.
                ' For another category with Vlmes 100, C 20 and D 150: 120 is not > 150, so 150 -
                ' 100 + 20 = 70.
                sql = sql & "     SUM(Fichafinanceira.VlMensalRetificado) AS Vlmensal
                           FROM (
                                   SELECT * 
                                     FROM (
                                            SELECT 
                                                   Fichafinanceiravm.Dtcompetencia,
                                                   Fichafinanceiravm.CdMatricula,
                                                   Fichafinanceiravm.SqContrato,
                                                   Fichafinanceiravm.CdVerba,
                                                   Verba.dsVerba, 
                                                   Fichafinanceiravm.Tpcalculo,
                                                   Fichafinanceiravm.sqHabilitacao,
                                                   CASE Verba.Tpcategoria
                                                    WHEN 'D'
                                                     THEN CASE
                                                     WHEN (Vlmes + Vlretificadod) > Vlretificadoc
                                                      THEN Vlmes - Vlretificadoc + Vlretificadod
                                                     ELSE Vlretificadoc - Vlmes - Vlretificadod
                                                    END
                                                    ELSE CASE
                                                    WHEN (Vlmes + Vlretificadoc) > Vlretificadod
                                                     THEN Vlmes + Vlretificadoc - Vlretificadod
                                                    ELSE Vlretificadod - Vlmes + Vlretificadoc
                                                      END
                                                   END AS VlMensalRetificado
                                             FROM
                                   (
                                     SELECT
                                            Fichafinanceiraretificacao.Cdmatricula,
                                            Fichafinanceiraretificacao.Sqcontrato,
                                            Fichafinanceiraretificacao.Dtcompetencia,
                                            Fichafinanceiraretificacao.Tpcalculo,
                                            Fichafinanceiraretificacao.sqHabilitacao,
                                            Fichafinanceiraretificacao.Cdverba,
                                            SUM (
                                                  CASE Fichafinanceiraretificacao.Inretificacao
                                                   WHEN 'B'
                                                    THEN Fichafinanceiraretificacao.Vlmensal
                                                   ELSE 0
                                                  END
                                                ) Vlmes,
                                            SUM (
                                                  CASE Fichafinanceiraretificacao.Inretificacao
                                                   WHEN 'C'
                                                    THEN Fichafinanceiraretificacao.Vlmensal
                                                   ELSE 0
                                                  END
                                                ) Vlretificadoc,
                                            SUM (
                                                  CASE Fichafinanceiraretificacao.Inretificacao
                                                   WHEN 'D'
                                                    THEN Fichafinanceiraretificacao.Vlmensal
                                                   ELSE 0
                                                  END
                                                ) Vlretificadod
                                        FROM Fichafinanceira AS Fichafinanceiraretificacao
                                       WHERE Fichafinanceiraretificacao.Sqhabilitacao > 0
                                    GROUP BY
                                        Fichafinanceiraretificacao.Cdmatricula,
                                        Fichafinanceiraretificacao.Sqcontrato,
                                        Fichafinanceiraretificacao.Dtcompetencia,
                                        Fichafinanceiraretificacao.Tpcalculo,
                                        Fichafinanceiraretificacao.sqHabilitacao,
                                        Fichafinanceiraretificacao.Cdverba 
                                   ) AS Fichafinanceiravm
                     INNER JOIN Verba
                             ON Verba.Cdverba = Fichafinanceiravm.Cdverba 
              ) AS Fichafinanceiracompetencia"

                ' Only competencies within the typed period, calculation types 9, 10, 1 and 2, and
                ' rows with sqHabilitacao above zero enter the sums.
                sql = sql + String.Format(
                     "      WHERE Fichafinanceiracompetencia.Dtcompetencia 
                                BETWEEN {0} 
                                    AND {1}
                                    AND Fichafinanceiracompetencia.Tpcalculo     IN (9, 10, 1, 2) 
                                    AND Fichafinanceiracompetencia.Sqhabilitacao > 0", modComum.funSQLAjustaData(CStr(Me.glfDtCompetenciaInicio)), modComum.funSQLAjustaData(CStr(Me.glfdtCompetenciaFim)))

                ' For the grouping company only, keeps verbas that belong to a parcela whose
                ' validity is the latest one not after the row's competency. Other companies are
                ' narrowed instead by the inner join to Lanvilix_verba_empresa below, which drops
                ' verbas with no mapping.
                If Me.glfEmpresas.Fields("cdEmpresa").AsInteger = Me.glfcdEmpresaAgrupadora Then
                    sql = sql & "        AND Fichafinanceiracompetencia.Cdverba IN (
                                                                                    SELECT Lanvilix_parcela_verba.Cd_verba
                                                                                      FROM Lanvilix_parcela_verba
                                                                                     INNER JOIN Lanvilix_parcela
                                                                                             ON Lanvilix_parcela.Pkid               = Lanvilix_parcela_verba.Fk_parcela
                                                                                          WHERE Lanvilix_parcela.Dt_inicio_validade = (
                                                                                                                                     SELECT MAX(Lanvilix_parcela.Dt_inicio_validade)
                                                                                                                                       FROM Lanvilix_parcela
                                                                                                                                      WHERE Dt_inicio_validade <= Fichafinanceiracompetencia.Dtcompetencia 
                                                                                                                                  )
                                                                                 )
                                       "
                End If
                ' Drops a Mensal or MensalAutomatica row when the same verba also appears in a
                ' Diferenca calculation for that contract and competency. Rows of any other type
                ' never match, because FichaFinanceiraResc is limited to those two types and must
                ' equal the row's type. It then keeps only calculation groups whose verba 1013 is
                ' positive, a missing 1013 counting as 0, and that contain one of verbas 1155,
                ' 1157, 1156 or 1013.
                sql = sql & String.Format(
                          "         AND NOT EXISTS (
                                                      SELECT Fichafinanceiraresc.Cdverba
                                                        FROM (
                                                                SELECT *
                                                                  FROM Fichafinanceira
                                                                 WHERE Tpcalculo IN ({0},{1}) 
                                                             ) AS FichaFinanceiraResc 
                                                       INNER JOIN (
                                                                     SELECT *
                                                                       FROM Fichafinanceira
                                                                      WHERE Tpcalculo = {2}
                                                                  ) AS FichafinanceiraFolha 
                                                               ON Fichafinanceirafolha.Dtcompetencia = Fichafinanceiraresc.Dtcompetencia
                                                              AND Fichafinanceirafolha.Cdmatricula   = Fichafinanceiraresc.Cdmatricula
                                                              AND Fichafinanceirafolha.Sqcontrato    = Fichafinanceiraresc.Sqcontrato
                                                              AND Fichafinanceirafolha.Cdverba       = Fichafinanceiraresc.Cdverba
                                                              AND Fichafinanceiraresc.Cdmatricula    = Fichafinanceiracompetencia.Cdmatricula
                                                              AND Fichafinanceiraresc.Sqcontrato     = Fichafinanceiracompetencia.Sqcontrato
                                                              AND Fichafinanceiraresc.Dtcompetencia  = Fichafinanceiracompetencia.Dtcompetencia
                                                              AND Fichafinanceiraresc.Tpcalculo      = Fichafinanceiracompetencia.Tpcalculo
                                                              AND Fichafinanceiraresc.Sqhabilitacao  = Fichafinanceiracompetencia.Sqhabilitacao
                                                              AND Fichafinanceiraresc.Cdverba        = Fichafinanceiracompetencia.Cdverba
                                                   ) 
                            
                                     AND Coalesce (
                                                    (
                                                       SELECT TOP 1 Valorliquidovalido.Vlmensal
                                                         FROM Fichafinanceira AS Valorliquidovalido
                                                        WHERE Valorliquidovalido.Cdmatricula   = Fichafinanceiracompetencia.Cdmatricula
                                                          AND Valorliquidovalido.Sqcontrato    = Fichafinanceiracompetencia.Sqcontrato
                                                          AND Valorliquidovalido.Dtcompetencia = Fichafinanceiracompetencia.Dtcompetencia
                                                          AND Valorliquidovalido.Tpcalculo     = Fichafinanceiracompetencia.Tpcalculo
                                                          AND Valorliquidovalido.Sqhabilitacao = Fichafinanceiracompetencia.Sqhabilitacao
                                                          AND Valorliquidovalido.Cdverba       = 1013
                                                    ), 0
                                                  ) > 0
                                     AND EXISTS (
                                                  SELECT TOP 1 Totaisfichavalidos.Cdverba
                                                    FROM Fichafinanceira AS Totaisfichavalidos
                                                   WHERE Totaisfichavalidos.Cdmatricula   = Fichafinanceiracompetencia.Cdmatricula
                                                     AND Totaisfichavalidos.Sqcontrato    = Fichafinanceiracompetencia.Sqcontrato
                                                     AND Totaisfichavalidos.Dtcompetencia = Fichafinanceiracompetencia.Dtcompetencia
                                                     AND Totaisfichavalidos.Tpcalculo     = Fichafinanceiracompetencia.Tpcalculo
                                                     AND Totaisfichavalidos.Sqhabilitacao = Fichafinanceiracompetencia.Sqhabilitacao
                                                     AND Totaisfichavalidos.Cdverba       IN (1155, 1157, 1156, 1013)
                                                 )
                                 ) AS Fichafinanceira ", CInt(TipoCalculo.Mensal), CInt(TipoCalculo.MensalAutomatica), CInt(TipoCalculo.Diferenca))

                ' Translates Cd_verba_de into Cd_verba_para using the mapping rows whose
                ' Dt_competencia is the latest one in the table not after the row's competency. A
                ' verba with no mapping row at that date is dropped by the inner join.
                If Me.glfEmpresas.Fields("cdEmpresa").AsInteger <> Me.glfcdEmpresaAgrupadora Then
                    sql = sql &
                          "     INNER JOIN Lanvilix_verba_empresa
                                            ON Lanvilix_verba_empresa.Cd_verba_de    = Fichafinanceira.Cdverba
                                           AND Lanvilix_verba_empresa.Dt_competencia = (
                                                                                       SELECT MAX(Lanvilix_verba_empresa_validade.Dt_competencia)
                                                                                         FROM Lanvilix_verba_empresa AS Lanvilix_verba_empresa_validade
                                                                                        WHERE Lanvilix_verba_empresa_validade.Dt_competencia <= Fichafinanceira.Dtcompetencia
                                                                                   )"
                End If

                ' Employees must have a local above zero whose lotação belongs to the chosen
                ' organogram, and {1} adds the selection screen's filter. The GROUP BY sums
                ' VlMensalRetificado, so several source verbas mapped to one target code become a
                ' single row, and {2} repeats the verba expression chosen above.
                sql = sql & String.Format(
                          "  INNER JOIN Funcionario
                                      ON Funcionario.Cdmatricula = Fichafinanceira.Cdmatricula
                                     AND Funcionario.Sqcontrato  = Fichafinanceira.Sqcontrato
                              INNER JOIN Cargo
                                      ON Cargo.Cdcargo   = Funcionario.Cdcargo
                              INNER JOIN Lotacao
                                      ON Lotacao.Cdlocal = Funcionario.Cdlocal
                              INNER JOIN LOCAL
                                      ON LOCAL.Cdlocal   = Lotacao.Cdlocal
                              INNER JOIN Pessoa
                                      ON Pessoa.Cdpessoa = Funcionario.Cdpessoa 
                              INNER JOIN VinculoEmpregaticio 
                                      ON VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio 
                              WHERE Funcionario.Cdlocal   > 0
                                AND Lotacao.Cdorganograma =  {0}
                              {1}
                              GROUP BY
                                 Fichafinanceira.Dtcompetencia,
                                 Fichafinanceira.Cdmatricula,
                                 Fichafinanceira.Sqcontrato,
                                 Pessoa.Nmpessoa,
                                 Pessoa.Nrcpf,
                                 Funcionario.Dtadmissao,
                                 CASE 
                                  WHEN Funcionario.Dtrescisao > DATEADD(d, -1, DATEADD(m, 1, Fichafinanceira.Dtcompetencia)) 
                                   THEN NULL 
                                  ELSE Funcionario.Dtrescisao 
                                 END,
                                 VinculoEmpregaticio.dsvinculoempregaticio,
                                 Cargo.Dscargo,
                                 LOCAL.Dslocal,
                                 {2}
                            ) AS TabelaEmpresa ", Me.dadosSelecaoFuncionario.cdOrganograma, modSELECAO.funSQLSelecao(Me.glfnmTabelaSelecionaWork, Me.dadosSelecaoFuncionario), If(Me.glfEmpresas.Fields("cdEmpresa").AsInteger <> Me.glfcdEmpresaAgrupadora, " Lanvilix_verba_empresa.Cd_verba_para", " FichaFinanceira.Cdverba"))


                'Só substitui a temporária se ela não for o Funcionario
                If Me.glfnmTabelaSelecionaWork <> "Funcionario" Then
                    ' Rewrites the statement to use the per-company selection table when its name
                    ' is not Funcionario.
                    sql = modGPLIB.subTabWorkFuncionarioSubstituicao(Me.glfnmTabelaSelecionaWork, sql)
                End If

                ' Runs the INSERT on the current company's connection. A failure leaves the
                ' company loop, so the remaining companies are skipped, and the method still
                ' restores the connection and returns True.
                If Not SULibrary.modSUSQL.supCreateRecordset(sql, 0, modComum.glbDataBaseEmpresa,
                                                 modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.ForwardOnly, SULibrary.modSUSQL.glbPlataforma) Then
                    Exit Do
                End If

                ' The selection table belongs to this company's iteration and is deleted right
                ' after the INSERT that used it.
                modGPLIB.subTabWorkFuncionarioDelecao(Me.glfnmTabelaSelecionaWork)

                ' Only connections opened by subAbreBancoEmpresa are closed here. The saved
                ' grouping connection stays open for the restore after the loop.
                If Me.glfEmpresas.FieldByName("cdEmpresa").AsInteger <> Me.glfcdEmpresaAgrupadora Then
                    'Fecha o banco de dados da empresa do loop
                    modComum.glbDatabaseEmpresaODBC.Close()

                    'Libera a memória ocupada pela variável do Banco de dados
                    modComum.glbDataBaseEmpresa = Nothing
                    modComum.glbDatabaseEmpresaODBC = Nothing
                End If

                Me.glfEmpresas.MoveNext()

            Loop

            ' funOrganizaDadosImpressao reads the work table and the Lanvilix tables through this
            ' connection, so it must run after this restore.
            modComum.glbDatabaseEmpresaODBC = Me.glfdatabaseEmpresaODBCSalva

            If SULibrary.modSULIB.supAmbienteDesktop Then
                Me.pbAnexo.Value = 0
                Me.pbAnexo.Visible = False
                Me.cmdCancelaProcesso.Visible = False
            End If

            funSelecionaDadosEmpresasAgrupadas = True

        Catch ex As System.Exception

            modRotinas.supTrataErro(Err)

        End Try

    End Function
    ''' <summary>
    ''' Walks month by month from the first day of the start month to the first day of the end
    ''' month, deleting each month's existing file. A file that cannot be deleted therefore stops
    ''' the run before any data is read. A start month after the end month skips the loop and
    ''' returns True. An error outside the inner Try reaches the outer Catch and leaves the result
    ''' False.
    ''' </summary>
    Private Function funValidaCriacaoPlanilhas(ByRef parMensagemErro As String) As Boolean
        Dim dtCompetenciaInicialTMP As Date
        Dim nmArquivocompetencia As String = ""
        Dim strDescricaoError As String = ""

        Try

            parMensagemErro = ""

            dtCompetenciaInicialTMP = VBLibrary.VB6Methods.CDate6("01" & "/" & Me.mskdtCompetenciaInicio.FormattedText)

            Do While dtCompetenciaInicialTMP <= VBLibrary.VB6Methods.CDate6(VBLibrary.VB6Methods.CDate6("01/" & Me.mskdtCompetenciaFim.FormattedText))
                'Nome da planilha
                nmArquivocompetencia = Me.funNmArquivoXLSCompetencia(dtCompetenciaInicialTMP)

                'Caminho total do arquivo de destino
                Me.glfDestinoArquivo = CStr(Me.mskDestinoArquivo.Text) & "\" & nmArquivocompetencia & ".xls"

                ' Declared with an initializer inside the loop, so it restarts at 0 for each
                ' month, and a Kill that succeeds leaves 0.
                Dim nrErroExclusao As Integer = 0
                Try
                    Kill(Me.glfDestinoArquivo)
                Catch exExclusao As System.Exception
                    nrErroExclusao = Err.Number
                    strDescricaoError = CStr(Err.Number) & "-" & Err.Description
                End Try
                ' Only codes 53 and 0 continue. 53 is the runtime's file-not-found code, so a
                ' month with no existing file passes. Any other code returns False with the path
                ' and the error text in parMensagemErro.
                If (Not modGPLIB.InLng(nrErroExclusao, "53,0")) Then
                    parMensagemErro = "Erro na criação da planilha " & Me.glfDestinoArquivo & vbCrLf & strDescricaoError
                    Exit Function
                End If

                ' Steps one month ahead on the first-day date, so a period of three months
                ' performs three deletions.
                dtCompetenciaInicialTMP = VBLibrary.VB6VariantMethods.DateAdd6("m", 1, dtCompetenciaInicialTMP)
            Loop

            funValidaCriacaoPlanilhas = True

        Catch ex As System.Exception

            modRotinas.supTrataErro(Err)

        End Try

    End Function

    ''' <summary>
    ''' Creates the shared work table on the Work database connection, with one column per value the
    ''' company INSERT writes. The index on competency, matricula and contract follows the ORDER BY
    ''' used when the rows are read back. When CREATE TABLE fails, the index is not attempted and
    ''' the caller is not told.
    ''' </summary>
    Private Sub subCriaTabelaTemporaria(ByVal parnmTabela As String)
        Dim sqlcriacao As String = ""

        sqlcriacao = "CREATE TABLE " & parnmTabela & "
                           (
                              cdEmpresa             SMALLINT, 
                              cdMatricula           INT, 
                              sqContrato            SMALLINT, 
                              nmPessoa              VARCHAR(200), 
                              nrCPF                 FLOAT, 
                              dsLocal               VARCHAR(200), 
                              dtAdmissao            DATETIME,
                              dtRescisao            DATETIME,
                              dsVinculoEmpregaticio VARCHAR(200), 
                              dsCargo               VARCHAR(200), 
                              dtCompetencia         DATETIME, 
                              cdVerba               INT, 
                              vlMensal              MONEY,
                              vlBruto               MONEY,
                              vlDescontos           MONEY,
                              vlliquido             MONEY
                           )"

        If Not SULibrary.modSUSQL.supCreateRecordset(sqlcriacao, 0, Nothing, modComum.glbDataBaseWorkODBC,
                                         SULibrary.TipoRecordset.ForwardOnly, SULibrary.modSUSQL.glbPlataforma) Then
            Exit Sub
        End If

        Call SULibrary.modSUSQL.supCreateRecordset("CREATE INDEX Idx1 ON " & parnmTabela & " (dtCompetencia,cdMatricula,sqContrato)", 0, Nothing, modComum.glbDataBaseWorkODBC,
                                         SULibrary.TipoRecordset.ForwardOnly, SULibrary.modSUSQL.glbPlataforma)

    End Sub
    ''' <summary>
    ''' Runs the four steps in order. Each step reads what the previous one left in fields, so they
    ''' cannot be reordered. The Finally runs on every path, early Exit Sub included, so the work
    ''' table drop is attempted even when the run failed before creating it. The drop's result is
    ''' ignored, and the containers are released each time.
    ''' </summary>
    Private Sub subGeracao()
        Dim mensagemErro As String = ""
        Try

            'Altera o formato do cursor
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' Validation deletes the month files first. A locked file therefore stops the run
            ' before any company database is opened.
            If Not Me.funValidaCriacaoPlanilhas(mensagemErro) Then
                SULibrary.modSULIB.supSMsgBox(mensagemErro,
                            SULibrary.mdiBotoesMsgBox.Exclamacao Or
                            SULibrary.mdiBotoesdeRespostaMsgBox.OK)
                Exit Sub
            End If

            If Not Me.funSelecionaDadosEmpresasAgrupadas Then
                Exit Sub
            End If

            If Not Me.funOrganizaDadosImpressao Then
                Exit Sub
            End If

            ' The result is not checked because nothing follows it except the cleanup in Finally.
            Call Me.funImprimeGeraPlanilha()

        Catch ex As Exception
            modRotinas.supTrataErro(Err)
        Finally
            Call Me.subRemoveTabelasTemporarias()
            Call Me.subLimpaLiberaContainers()
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        End Try
    End Sub

    ''' <summary>
    ''' Drops the references to all four containers so the next run rebuilds them from scratch.
    ''' </summary>
    Private Sub subLimpaLiberaContainers()
        Me.glfEmpresas = Nothing
        Me.glfGeracao = Nothing
        Me.glfCompetenciaGeracao = Nothing
        Me.glfLinhasGeracao = Nothing
    End Sub
    ''' <summary>
    ''' Drops the shared work table named in glfNmTabelaTemporariaAgrupadora, the one created by
    ''' subCriaTabelaTemporaria in this or an earlier run.
    ''' </summary>
    Private Sub subRemoveTabelasTemporarias()

        Call Me.subRemoveTabelaTemporaria(Me.glfNmTabelaTemporariaAgrupadora)

    End Sub
    Private Sub subRemoveTabelaTemporaria(ByVal parnmTabela As String)

        Call SULibrary.modSUSQL.supCreateRecordset("DROP TABLE " & parnmTabela, 128, Nothing,
                                         modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.ForwardOnly, SULibrary.modSUSQL.glbPlataforma)

    End Sub
    ''' <summary>
    ''' Set in Form_Load so that only the first Form_Paint clears the form.
    ''' </summary>
    Private glfidPrimeiravez As Boolean
    ''' <summary>
    ''' Period bounds parsed from the masks in funSelecionaDadosEmpresasAgrupadas and used in the
    ''' competency filter.
    ''' </summary>
    Private glfDtCompetenciaInicio As Date
    Private glfdtCompetenciaFim As Date
    ''' <summary>
    ''' Name of the shared work table. It is built from Timer6 before the company loop and dropped
    ''' by subRemoveTabelasTemporarias.
    ''' </summary>
    Private glfNmTabelaTemporariaAgrupadora As String = ""
    Private glfnmTabelaSelecionaWork As String = ""
    ''' <summary>
    ''' Current sheet row and column. funImprimeGeraPlanilha passes the row counter to
    ''' supXLSPulaLinha and writes cells at these positions.
    ''' </summary>
    Private glfnrLinhaXLS As Integer
    Private glfnrColunaXLS As Integer
    Public WithEvents lblProgresso As SUControls.ISULabel
    Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton
    Public WithEvents mskDestinoArquivo As SUControls.ISUMask
    Public WithEvents pbAnexo As SUControls.SUProgressBar
    Public WithEvents mskdtCompetenciaInicio As SUControls.ISUMask
    Public WithEvents mskdtCompetenciaFim As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar


    ''' <summary>
    ''' Fixed column numbers of the sheet. Rescisao, the last one, is also the base that parcela
    ''' columns are offset from, so adding a fixed column means moving that base and the header
    ''' loop's starting value of 11 together.
    ''' </summary>
    Friend Enum enumColunasImpressao As Integer
        Nome = 1
        Matricula = 2
        CPF = 3
        Regime = 4
        Cargo = 5
        Lotacao = 6
        Bruto = 7
        Descontos = 8
        Liquido = 9
        Admissao = 10
        Rescisao = 11
    End Enum


    ''' <summary>
    ''' Only sets the shared flag and disables the button. The running loop sees the flag at its
    ''' next DoEvents6 check and asks for confirmation there.
    ''' </summary>
    Public Sub cmdCancelaProcesso_Click()
        Try

            SULibrary.modSUPRINT.glbRelatorioCancelado = True
            Me.cmdCancelaProcesso.Enabled = False

        Catch ex As System.Exception
            modRotinas.supTrataErro(Err)
        End Try
    End Sub
    ''' <summary>
    ''' The form runs only in the grouping company. It refuses when the logged company is listed in
    ''' LANVILIX_EMPRESA_AGRUPADA for any year, and also when the query fails; Form_Load then closes the
    ''' form.
    ''' </summary>
    Private Function funValidaAbrirTela()
        Dim rs As VBLibrary.DAORecordset = Nothing

        funValidaAbrirTela = False

        If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * FROM LANVILIX_EMPRESA_AGRUPADA", 0, modComum.glbDataBaseEmpresa,
                                         modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, rs) Then
            Exit Function
        End If

        Do While Not rs.EOF
            If rs("CD_EMPRESA").Value = modComum.glbCdEmpresa Then
                VBLibrary.VB6Methods.MsgBox6("Esta aplicação só pode ser executada na empresa agrupadora.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                Exit Function
            End If
            rs.MoveNext()
        Loop

        funValidaAbrirTela = True

    End Function
    ''' <summary>
    ''' Clears the form on the first paint, records the logged company as the grouping company, and
    ''' loads the user's spreadsheet type. When funValidaAbrirTela refuses, the form is closed
    ''' instead.
    ''' </summary>
    Public Sub Form_Load()
        Try
            modGPLIB.ajustaPropriedadesPadrao(Me.Form)
            If Not funValidaAbrirTela() Then
                If SULibrary.modSULIB.supAmbienteDesktop Then
                    'Dimensiona a tela com altura e largura mínimos
                    Me.Form.Width = 0
                    Me.Form.Height = 0
                End If

                ' ^{F4} stands for Ctrl+F4 in SendKeys notation. On the desktop the form is shrunk
                ' first, so it is not shown at full size while it closes.
                modRotinas.SendKeys("^{F4}", False)
                Exit Sub
            End If

            subLerTipoPlanilha()

            'Inicializa os controles da tela 
            mskdtCompetenciaInicio.Enabled = False
            mskdtCompetenciaFim.Enabled = False
            mskDestinoArquivo.Text = SULibrary.modSULIB.glbPathDatabase

            'Pega o valor da empresa logada
            glfcdEmpresaAgrupadora = CShort(modComum.glbCdEmpresa)
            Me.glfidPrimeiravez = True

        Catch ex As System.Exception

            modRotinas.supTrataErro(Err)

        End Try
    End Sub

    ''' <summary>
    ''' Writes the bytes of the ANEXO3 resource to glfDestinoArquivo in binary mode, so every
    ''' month's report starts from the same template. Any existing file is deleted first. Errors
    ''' show a translated message and return False.
    ''' </summary>
    Private Function CriaPlanilha() As Boolean
        On Error GoTo ERRO_PLANILHA

        Dim strDestino As String = ""
        ' A free file number is reserved before any file work, so the open, put and close below
        ' all address the same handle.
        Dim primeiroByte As Short = CShort(VBLibrary.VB6FileMethods.FreeFile6(0))
        Dim Conteudo() As Byte
        CriaPlanilha = False

        strDestino = Me.glfDestinoArquivo
        Conteudo = My.Resources.ANEXO3

        'Apaga a planilha do destino, caso já exista
        On Error Resume Next
        ' Resume Next lets Kill fail without jumping. The code is checked just below, where 53,
        ' file not found, is accepted along with 0.
        Kill(strDestino)

        If Err.Number <> 53 And Err.Number <> 0 Then
            GoTo ERRO_PLANILHA
        End If

        'Grava a planilha no destino
        On Error GoTo ERRO_PLANILHA

        VBLibrary.VB6FileMethods.FileOpen6(primeiroByte, strDestino, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)

        VBLibrary.VB6FileMethods.FilePut6(primeiroByte, Conteudo, -1, False, False)

        VBLibrary.VB6FileMethods.FileClose6(primeiroByte)

        CriaPlanilha = True

        Exit Function

ERRO_PLANILHA:
        SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True),
                            SULibrary.mdiBotoesMsgBox.Critico Or
                            SULibrary.mdiBotoesdeRespostaMsgBox.OK)

        CriaPlanilha = False

    End Function

    ''' <summary>
    ''' Looks up the logged user's inPlanilha. Value 2 selects type 2 with extension ".swc", and no
    ''' row or any other value selects type 1 with ".xls". The user name is wrapped in double quotes
    ''' with each embedded quote doubled, so a name containing a quote still forms one literal. A
    ''' failed query returns early with type 1 and the extension unchanged.
    ''' </summary>
    Private Sub subLerTipoPlanilha()
        Dim rs As VBLibrary.DAORecordset = Nothing
        Dim Sql As String = ""

        glfTipoPlanilha = 1
        Sql = "SELECT inPlanilha 
                        FROM Usuario 
                       WHERE NmUsuario = " & Chr(34) & Replace(CStr(modGPLIB.mdiPrincipal.stbMDI.UserName), Chr(34), Chr(34) & Chr(34)) & Chr(34)

        If Not SULibrary.modSUSQL.supCreateRecordset(Sql, 0, SULibrary.modSULIB.glbDatabase,
                                         SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, rs) Then
            Exit Sub
        End If

        If rs.EOF Then
            glfTipoPlanilha = 1
        Else
            If rs("inPlanilha").Value = 2 Then
                glfTipoPlanilha = 2
            Else
                glfTipoPlanilha = 1
            End If
        End If
        rs.Close()

        If glfTipoPlanilha = 1 Then
            glfExtensaoPLanilha = ".xls"
        Else
            glfExtensaoPLanilha = ".swc"
        End If

    End Sub

    ''' <summary>
    ''' glfidPrimeiravez makes supLimpaForm run on the first paint only. Later repaints leave the
    ''' fields as they are.
    ''' </summary>
    Public Sub Form_Paint()
        Try
            If Me.glfidPrimeiravez Then
                Me.glfidPrimeiravez = False
                SULibrary.modSULIB.supLimpaForm(Me.Form)
            End If

        Catch ex As System.Exception

            modRotinas.supTrataErro(Err)

        End Try
    End Sub
    ''' <summary>
    ''' Refuses to close the form while the button bar reports the command as still executing.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try

            If SULibrary.modSULIB.supAmbienteDesktop Then
                'Verifica se o relatório está sendo executado, caso esteja não permite a descarga do form
                If Me.sbbButtonBar.Buttons.Item("Grava").IsExecuting Then
                    Cancel = True
                End If
            End If
        Catch ex As System.Exception

            modRotinas.supTrataErro(Err)

        End Try
    End Sub

    ''' <summary>
    ''' Refuses to unload while generation is executing. Otherwise it drops the container references
    ''' kept between runs.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        Try

            If SULibrary.modSULIB.supAmbienteDesktop Then
                'Verifica se o relatório está sendo executado, caso esteja não permite a descarga do form
                If Me.sbbButtonBar.Buttons.Item("Gera").IsExecuting Then
                    Cancel = True
                    Exit Sub
                End If
            End If

            'Libera a memória ocupada pelas variáveis containers
            Me.glfEmpresas = Nothing
            Me.glfGeracao = Nothing
            Me.glfCompetenciaGeracao = Nothing

        Catch ex As System.Exception

            modRotinas.supTrataErro(Err)

        End Try
    End Sub

    ''' <summary>
    ''' An empty or blank folder choice keeps the current destination text.
    ''' </summary>
    Public Sub mskDestinoArquivo_ButtonClick()
        Dim strRetornoPasta As String = ""
        Try
            strRetornoPasta = Me.funPosicionaRetornaPasta("Selecione a pasta desejada:", Me.mskDestinoArquivo.Text)

            If Trim(strRetornoPasta) <> "" Then
                Me.mskDestinoArquivo.Text = strRetornoPasta
            End If

        Catch ex As System.Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, False),
                                SULibrary.mdiBotoesMsgBox.Critico Or
                                SULibrary.mdiBotoesdeRespostaMsgBox.OK)

        End Try
    End Sub
    ''' <summary>
    ''' Opens the folder dialog with the given title, starting at the given folder, and returns what
    ''' SelecionaPasta returns for it.
    ''' </summary>
    Public Function funPosicionaRetornaPasta(ByVal title As String, ByVal start As String) As String
        Dim mdlclsDialogos As New SULibrary.clsDialogos


        mdlclsDialogos.Titulo = title
        mdlclsDialogos.Pasta = start
        funPosicionaRetornaPasta = mdlclsDialogos.SelecionaPasta(0)

    End Function

    ''' <summary>
    ''' Validates the destination mask and marks it as filled only when supValidaCampo accepts it.
    ''' </summary>
    Public Sub mskDestinoArquivo_Leave()
        Try

            If Not SULibrary.modSULIB.supValidaCampo(Me.mskDestinoArquivo) Then
                Exit Sub
            End If

            SULibrary.modSULIB.supCampoPreenchido(Me.mskDestinoArquivo)

        Catch ex As System.Exception

            modRotinas.supTrataErro(Err)

        End Try
    End Sub
    ''' <summary>
    ''' Field validation first. Only a value that passes it is checked as a date by
    ''' ValidaData_Suplementar.
    ''' </summary>
    Public Sub mskdtCompetenciaFim_Leave()
        Try

            If Not SULibrary.modSULIB.supValidaCampo(Me.mskdtCompetenciaFim) Then
                Exit Sub
            End If

            Call modGPLIB.ValidaData_Suplementar(Me.mskdtCompetenciaFim, "", True)

        Catch ex As System.Exception

            modRotinas.supTrataErro(Err)

        End Try
    End Sub

    ''' <summary>
    ''' Same validation sequence as for the end month, applied to the start month.
    ''' </summary>
    Public Sub mskdtCompetenciaInicio_Leave()
        Try

            If Not SULibrary.modSULIB.supValidaCampo(Me.mskdtCompetenciaInicio) Then
                Exit Sub
            End If

            Call modGPLIB.ValidaData_Suplementar(Me.mskdtCompetenciaInicio, "", True)

        Catch ex As System.Exception

            modRotinas.supTrataErro(Err)

        End Try
    End Sub
    ''' <summary>
    ''' Configures the selection screen to show the date range but not the other options, then
    ''' copies its dtDe and dtAte into the period masks as mm/yyyy. The same selection object later
    ''' filters employees in every company's INSERT.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            Me.dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            Me.dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            Me.dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            Me.dadosSelecaoFuncionario.inMostraOpcaoLocalCCheque.Value = "N"

            Me.dadosSelecaoFuncionario.inFuncao = 0

            Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            Me.mskdtCompetenciaInicio.Text = VBLibrary.VB6Methods.Format6(Me.dadosSelecaoFuncionario.dtDe, "mm/yyyy")
            Me.mskdtCompetenciaFim.Text = VBLibrary.VB6Methods.Format6(Me.dadosSelecaoFuncionario.dtAte, "mm/yyyy")

        Catch ex As System.Exception

            modRotinas.supTrataErro(Err)

        End Try
    End Sub


    ''' <summary>
    ''' Two checks on the logged company's connection run before any file is touched. The first
    ''' needs at least one LANVILIX_PARCELA row whose validity starts between the first day of the
    ''' start month and the first day of the end month. The second needs at least one
    ''' LANVILIX_VERBA_EMPRESA row with a competency in that range. An empty result stops with a
    ''' message, and a failed query stops silently.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim rs As VBLibrary.DAORecordset = Nothing

        Try

            ' Dates are built from "01/" plus the mask text and sent as #mm/dd/yyyy# literals.
            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * " &
                                             "FROM LANVILIX_PARCELA " &
                                             "WHERE dt_Inicio_Validade >= #" & VBLibrary.VB6Methods.Format6("01/" & Me.mskdtCompetenciaInicio.FormattedText, "mm/dd/yyyy") & "#" &
                                             "  AND dt_Inicio_Validade <= #" & VBLibrary.VB6Methods.Format6(("01/" & Me.mskdtCompetenciaFim.FormattedText), "mm/dd/yyyy") & "#", 0,
                                             modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, rs) Then
                Exit Sub
            End If

            If rs.EOF Then
                SULibrary.modSULIB.supSMsgBox("Não há parcelas cadastradas no período selecionado.",
                                    SULibrary.mdiBotoesMsgBox.Exclamacao Or
                                    SULibrary.mdiBotoesdeRespostaMsgBox.OK)
                rs.Close()
                Exit Sub
            End If
            rs.Close()

            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT * " &
                                             "FROM LANVILIX_VERBA_EMPRESA " &
                                             "WHERE dt_competencia >= #" & VBLibrary.VB6Methods.Format6("01/" & Me.mskdtCompetenciaInicio.FormattedText, "mm/dd/yyyy") & "#" &
                                             " AND dt_competencia  <= #" & VBLibrary.VB6Methods.Format6(("01/" & Me.mskdtCompetenciaFim.FormattedText), "mm/dd/yyyy") & "#", 0,
                                             modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, rs) Then
                Exit Sub
            End If

            If rs.EOF Then
                SULibrary.modSULIB.supSMsgBox("Não há verbas vinculadas nas parcelas no período selecionado.",
                                    SULibrary.mdiBotoesMsgBox.Exclamacao Or
                                    SULibrary.mdiBotoesdeRespostaMsgBox.OK)
                rs.Close()
                Exit Sub
            End If
            rs.Close()

            'Manda gerar os dados
            Me.sbbButtonBar.Enabled = False
            Me.mskDestinoArquivo.Enabled = False
            Me.subGeracao()
            Me.sbbButtonBar.Enabled = True

            'Limpar a tela
            SULibrary.modSULIB.supLimpaForm(Me.Form)

        Catch ex As System.Exception

            modRotinas.supTrataErro(Err)

        End Try
    End Sub

    ''' <summary>
    ''' Points modComum.glbDatabaseEmpresaODBC at the given company's database. It ensures a folder
    ''' named after the code padded to four digits (7 gives 0007) exists under glbPathDatabase and
    ''' changes into it. It then maps the code to a database name through TraduzBancoDadosINI and
    ''' opens that database over ODBC only when master.dbo.sysdatabases lists the name, compared in
    ''' upper case. The return value is always an empty string.
    ''' </summary>
    Private Function subAbreBancoEmpresa(ByVal PEmpresa) As String

        SULibrary.modSULIB.glbItemSelect = ""
        subAbreBancoEmpresa = ""
        Err.Number = 0
        ' From here on, errors in the folder steps do not stop the method. It carries on to the
        ' database lookup.
        On Error Resume Next
        If VBLibrary.VB6Methods.Dir6(SULibrary.modSULIB.glbPathDatabase & If(Right(PEmpresa, 1) = "\", "", "\") & VBLibrary.VB6Methods.Format6(PEmpresa, "0000"), FileAttribute.Directory) = "" Then
            MkDir(SULibrary.modSULIB.glbPathDatabase & If(Right(SULibrary.modSULIB.glbPathDatabase, 1) = "\", "", "\") & VBLibrary.VB6Methods.Format6(PEmpresa, "0000"))
        End If

        ChDir(SULibrary.modSULIB.glbPathDatabase & If(Right(SULibrary.modSULIB.glbPathDatabase, 1) = "\", "", "\") & VBLibrary.VB6Methods.Format6(PEmpresa, "0000"))

        SULibrary.modSULIB.glbItemSelect = modComum.TraduzBancoDadosINI(CShort(PEmpresa), "")

        'Abre o Banco de dados
        Dim rsVerificaBanco As VBLibrary.DAORecordset = Nothing
        ' Quotes in the name are doubled so it stays one SQL string literal.
        Dim SqlVerificaBanco As String = "SELECT * FROM master.dbo.sysdatabases WHERE UPPER(name) = '" & Replace(UCase(CStr(SULibrary.modSULIB.glbItemSelect)), "'", "''") & "'"

        If Not SULibrary.modSUSQL.supCreateRecordset(SqlVerificaBanco, 0, SULibrary.modSULIB.glbDatabase,
                                         SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, rsVerificaBanco) Then
            Exit Function
        End If

        ' When the name is not listed, nothing is opened and glbDatabaseEmpresaODBC keeps whatever
        ' it held before the call.
        If rsVerificaBanco.EOF Then
            rsVerificaBanco.Close()
        Else
            rsVerificaBanco.Close()

            'Abre o workspace
            Me.glfWorkSpaceEmpresa = VBLibrary.VB6Methods.DBEngine6.CreateWorkspace("", "", "", VBLibrary.DAOEnums.WorkspaceTypeEnum.dbUseODBC)

            'Abre o database ODBC
            If Not SULibrary.modSUSQL.supAbreBancoDadosODBC(modComum.RetornaConnStringParaBancoDados(CStr(SULibrary.modSULIB.glbItemSelect)), "ODBC", modComum.glbDatabaseEmpresaODBC) Then
                Exit Function
            End If

            ' A DAO QueryTimeout of 0 sets no time limit, so the long company INSERT is not cut
            ' off.
            modComum.glbDatabaseEmpresaODBC.QueryTimeout = 0

        End If

    End Function
    ''' <summary>
    ''' Resets the period to the month of glbDtRef at both ends. It also sets the destination back
    ''' to glbPathDatabase and enables it, and hides and resets the progress controls and the cancel
    ''' button. The Finally always returns the mouse pointer to its default value 0.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            Me.mskdtCompetenciaInicio.Text = VBLibrary.VB6Methods.Format6(modComum.glbDtRef, "mmyyyy")

            Me.mskdtCompetenciaFim.Text = VBLibrary.VB6Methods.Format6(modComum.glbDtRef, "mmyyyy")

            Me.mskDestinoArquivo.Enabled = True
            Me.mskDestinoArquivo.Text = SULibrary.modSULIB.glbPathDatabase

            If SULibrary.modSULIB.supAmbienteDesktop Then
                Me.lblProgresso.Caption = ""
                Me.pbAnexo.Max = 100
                Me.pbAnexo.Value = 0
                Me.pbAnexo.Visible = False
                Me.cmdCancelaProcesso.Visible = False
                Me.cmdCancelaProcesso.Enabled = True
            End If

            Call SULibrary.modSULIB.supVoltaCampo(Me.mskDestinoArquivo)

        Catch ex As System.Exception

            modRotinas.supTrataErro(Err)

        Finally
            VBLibrary.VB6Methods.Screen6.MousePointer = 0

        End Try

    End Sub

    ''' <summary>
    ''' Routes the button bar's extra events: "Seleciona" opens the selection screen and "Gera"
    ''' takes the same path as the Grava button. Any other event name does nothing here.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try

            Select Case parEvento
                Case "Seleciona"
                    Call Me.cmdSeleciona_Click()
                Case "Gera"
                    Me.sbbButtonBar_Grava()
            End Select

        Catch ex As System.Exception

            modRotinas.supTrataErro(Err)

        End Try
    End Sub
    ''' <summary>
    ''' Passes the hosting form to SUControlador, which the Me.Form references in this class use.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
