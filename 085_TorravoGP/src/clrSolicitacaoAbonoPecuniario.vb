' Prints a one-page text per employee vacation concession, using a stored text chosen by code and
' the vacation concessions whose start date falls between the two date fields. The form's employee
' selection criteria live in dadosSelecaoFuncionario. Form_Load, sbbButtonBar_Limpa and the
' selection dialog fill them, and sbbButtonBar_Imprime reads them. The text body is fetched from
' the Texto table into LocDsTexto when the code is picked through the lookup button or validated
' on leaving the field. Printing consumes that body and then clears it. When the selection needs
' more than the Funcionario table, printing builds a temporary working table, runs against it and
' deletes it afterwards.
Imports GP.DAO
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports GP.Comum.modComum
Imports GP.ModGPLib
Imports GP.ModRotinas
Imports SUControls
Public Class clrSolicitacaoAbonoPecuniario
    Inherits SUControlador

    ''' <summary>
    ''' Selection criteria shared across the screen: date range, organogram, dismissal and
    ''' cedência/função flags. It is written by Form_Load, Limpa and frmSeleciona, and read when
    ''' printing.
    ''' </summary>
    Dim dadosSelecaoFuncionario As New Seleciona
    Dim LoccdMatricula As Integer
    Dim locRetorno As Short
    ''' <summary>
    ''' Body of the selected text, used as the print template for every employee row; empty until a
    ''' code is picked or validated, and reset to empty after each print.
    ''' </summary>
    Dim LocDsTexto As String = ""

    Public WithEvents sbbButtonBar As ISUButtonBar

    Public WithEvents mskCdTexto As SUControls.ISUMask

    Public WithEvents mskDtAte As SUControls.ISUMask

    Public WithEvents mskDtDe As SUControls.ISUMask

    ''' <summary>
    ''' Returns DsTexto for the numeric value of the code; it stays empty when the recordset cannot
    ''' be created or no row matches.
    ''' </summary>
    Private Function BuscaTexto(ByVal Ptexto) As String
        Dim rcTexto As DAORecordset
        BuscaTexto = ""
        glbSQL = "SELECT DsTexto FROM Texto where cdTexto = " & Val(Ptexto)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rcTexto) Then Exit Function
        If Not rcTexto.EOF Then
            rcTexto.MoveFirst()
            BuscaTexto = supTrataNuloBanco(rcTexto("dsTexto").Value)
        End If
        rcTexto.Close()
    End Function

    ''' <summary>
    ''' Dispatches the button bar's custom events; only "Seleciona" is handled, any other event name
    ''' is ignored.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try

            Select Case parEvento

                Case "Seleciona" : cmdSeleciona_Click()

            End Select

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Sub

    ''' <summary>
    ''' Opens the Texto lookup; a chosen item fills the code, its description and the template body.
    ''' </summary>
    Public Sub mskCdTexto_ButtonClick()

        Try

            ''REALIZA A CONSULTA PARA SELECAO NA TABELA TEXTO - FERIAS-FLUXO 10.1
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            ConsultaTabela("Texto", "")
            If glbItemSelect <> "" Then
                mskCdTexto.Text = glbItemSelect
                mskCdTexto.Description = ProcuraTexto(mskCdTexto.Text)
                LocDsTexto = BuscaTexto(mskCdTexto.Text)
            Else
                supVoltaCampo(mskCdTexto)
                ' The cursor is restored here because the early exit skips the restore below.
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub sbbButtonBar_Imprime()

        Dim rsSQL As DAORecordset
        Dim locDsTexto01 As String = ""
        Dim locDsTexto02 As String = ""
        Dim tbWorkTelaAnterior As Object = Nothing
        '* inicia variaveis para evitar warning de compilacao
        Try

            If mskCdTexto.Text = "" Then
                mskCdTexto.Description = ""
            End If
            ' An organogram of zero means none was chosen in the selection dialog, so the main
            ' organogram is used.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            '* verifica se a seleção é única ou se demanda uma working
            tbWorkTelaAnterior = "Funcionario"
            ' A working table is needed when the end date is outside the reference month or
            ' cedência/função filtering is on. Its name comes from seconds since midnight, so
            ' 3725.4 seconds gives "Work003725".
            If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) _
             Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                tbWorkTelaAnterior = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(tbWorkTelaAnterior, dadosSelecaoFuncionario, False, False, False)
            End If

            '* cria recordset com selecao dos dados para emissao do relatorio
            glbSQL = "SELECT Funcionario.CdMatricula, Pessoa.NmFuncionario, Cargo.DsCargo,"
            glbSQL = glbSQL & " Funcionario.DtAdmissao, Funcionario.SqContrato, Lotacao.CdLotacao, PeriodoAquisicao.NrDiasAusencia, "
            glbSQL = glbSQL & " PeriodoAquisicao.NrDiasAfastamento, PeriodoAquisicao.DtInicioPeriodo, "
            glbSQL = glbSQL & " PeriodoAquisicao.DtFimPeriodo, PeriodoAquisicao.NrDiasSaldoFeriasPeriodo, PeriodoConcessao.InPgtoAbono, PeriodoConcessao.InPgto13Salario, "
            glbSQL = glbSQL & " PeriodoConcessao.DtInicioConcessao, PeriodoConcessao.InSituacaoConcessao, "
            glbSQL = glbSQL & " PeriodoConcessao.DtInicioConcessao, PeriodoConcessao.DtFimConcessao, PeriodoConcessao.NrDiasFeriasConcedidas "
            glbSQL = glbSQL & " from Funcionario, Pessoa, Cargo, Lotacao, PeriodoAquisicao, PeriodoConcessao "
            glbSQL = glbSQL & " where Funcionario.CdPessoa = Pessoa.CdPessoa "
            glbSQL = glbSQL & " and Cargo.CdCargo = Funcionario.CdCargo "
            glbSQL = glbSQL & " and Lotacao.CdLocal = Funcionario.CdLocal "
            glbSQL = glbSQL & " and (PeriodoAquisicao.CdMatricula = Funcionario.CdMatricula "
            glbSQL = glbSQL & " and PeriodoAquisicao.SqContrato = Funcionario.SqContrato) "
            glbSQL = glbSQL & " and (PeriodoConcessao.CdMatricula = PeriodoAquisicao.CdMatricula "
            glbSQL = glbSQL & " and PeriodoConcessao.SqContrato = PeriodoAquisicao.SqContrato) "
            glbSQL = glbSQL & " and PeriodoConcessao.DtInicioPeriodo = PeriodoAquisicao.DtInicioPeriodo "
            ' Both dates are rewritten month-first between # delimiters so the SQL receives them
            ' as date literals.
            glbSQL = glbSQL & " and (PeriodoConcessao.DtInicioConcessao BETWEEN #" & VB6Methods.Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(mskDtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & " and PeriodoConcessao.NrPeriodo = PeriodoAquisicao.NrPeriodo "
            glbSQL = glbSQL & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            If Not dadosSelecaoFuncionario.inDemitidosMes Then
                ' Unless dismissed employees are included, only those without a rescission date or
                ' dismissed after the cutoff are kept. The cutoff is one month after dtAte minus
                ' one day, so an end date on the 15th keeps rescissions from the 15th of the next
                ' month on.
                glbSQL = glbSQL & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & VB6Methods.Format6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
            End If
            '* acrescenta a clausula where do sql com dados dos relacionamentos parametrizados
            glbSQL = glbSQL & funSQLSelecao(tbWorkTelaAnterior, dadosSelecaoFuncionario)
            glbSQL = glbSQL & " ORDER BY Lotacao.cdLotacao, Funcionario.cdMatricula, Funcionario.sqContrato,"
            glbSQL = glbSQL & " PeriodoAquisicao.DtInicioPeriodo"

            ' When a working table was built, the statement is rewritten to read from it instead
            ' of Funcionario.
            If tbWorkTelaAnterior <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(tbWorkTelaAnterior, glbSQL)
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rsSQL) Then Exit Sub

            ' An empty result only shows a message; the recordset is still closed below.
            If rsSQL.EOF Then
                supSMsgBox("Não existem dados para impressão", vbExclamation)
            Else
                ' The header passes the company name inside the <@ @> markers; if initialisation
                ' fails, nothing is printed.
                If supInicializaRelatorio(99, "<@" & glbNomeEmpresa & "@><@", Nothing) Then
                    ' Rows are printed in the ORDER BY sequence until the end of the data or until
                    ' the user cancels the report.
                    While Not rsSQL.EOF AndAlso Not glbRelatorioCancelado
                        ' Character 12 is a form feed, so each row starts on a new page.
                        supImprimeLinha(VB6VariantMethods.Chr6(12S), "")

                        locDsTexto01 = VB6Methods.Format6(rsSQL("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & rsSQL("sqContrato").Value
                        locDsTexto01 = LocDsTexto
                        ' The acquisition period and employee name are packed in <@ @> segments
                        ' and handed, with the template, to supVerificaMacro.
                        locDsTexto02 = "<@" & rsSQL("dtInicioPeriodo").Value & " - " & rsSQL("dtFimPeriodo").Value & "@><@" & rsSQL("nmFuncionario").Value & "@>"

                        supVerificaMacro(locDsTexto02, locDsTexto01)

                        supImprimeLinha("", "")
                        supImprimeLinha("", "")
                        ' The resulting text is wrapped at 80 columns.
                        supWordWrapString(locDsTexto01, 80, 0, True)
                        supImprimeLinha(" ", "")
                        rsSQL.MoveNext()
                    End While
                    supFinalizaRelatorio(Nothing)
                End If
            End If
            rsSQL.Close()
            '* exclui o workfile criado para a emissao do relatorio
            If tbWorkTelaAnterior <> "Funcionario" Then
                subTabWorkFuncionarioDelecao(tbWorkTelaAnterior)
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            supVoltaCampo(mskCdTexto)
            ' Clearing the template means a second print without picking the code again uses an
            ' empty text.
            LocDsTexto = ""
        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Resets the screen. The start date becomes the reference date, and the end date becomes one
    ''' month later minus one day, so a reference date on the 1st yields that month's last day.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            Limpa_Campos(Form)
            dadosSelecaoFuncionario.dtDe = glbDtRef
            dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)))
            mskDtDe.Text = dadosSelecaoFuncionario.dtDe
            mskDtAte.Text = dadosSelecaoFuncionario.dtAte
            ' The date fields are disabled, so the range can only change through the selection
            ' dialog.
            mskDtDe.Enabled = False
            mskDtAte.Enabled = False
            mskCdTexto.Clear()
            mskCdTexto.Description = ""
            supVoltaCampo(mskCdTexto)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Configures the shared selection dialog to show the cedência, função and date range options
    ''' and hide the others. The dialog edits dadosSelecaoFuncionario, whose dates are then copied
    ''' back to the fields.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try

            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            mskDtDe.Text = dadosSelecaoFuncionario.dtDe
            mskDtAte.Text = dadosSelecaoFuncionario.dtAte

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Sets the same default range as Limpa, with both dates stored as day-first formatted strings.
    ''' </summary>
    Public Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Form)
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
            Limpa_Campos(Form)
            dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.dtAte = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            mskDtDe.Text = dadosSelecaoFuncionario.dtDe
            mskDtAte.Text = dadosSelecaoFuncionario.dtAte
            mskCdTexto.Clear()
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub ImprimeWord()

        ''Funcao não desenvolvida

    End Sub

    ''' <summary>
    ''' Runs only when supValidaCampo accepts the field. An empty code is rejected as mandatory, and
    ''' a code with no description from ProcuraTexto is rejected as unregistered. Either way the
    ''' field is cleared and focus returned. Only a code that passes both checks loads the template
    ''' body.
    ''' </summary>
    Public Sub mskCdTexto_Leave()

        If supValidaCampo(mskCdTexto) Then

            Try

                If mskCdTexto.Text = "" Then

                    ''XXX o YYY e obrigatorio
                    supSMsgBox("Este campo tem conteúdo obrigatório", vbExclamation)
                    mskCdTexto.Clear()
                    supVoltaCampo(mskCdTexto)
                    Exit Sub

                End If

                If Not supValidaCampo(mskCdTexto) Then
                    Exit Sub
                End If

                If mskCdTexto.Text = "" Then
                    Exit Sub
                End If

                mskCdTexto.Description = ProcuraTexto(mskCdTexto.Text)

                If mskCdTexto.Description = "" Then

                    supSMsgBox("Texto não Cadastrado", vbExclamation)
                    mskCdTexto.Clear()
                    supVoltaCampo(mskCdTexto)
                    Exit Sub

                End If

                LocDsTexto = BuscaTexto(mskCdTexto.Text)

            Catch ex As Exception

                supTrataErro(Err, Nothing)

            End Try


        End If

    End Sub

    ''' <summary>
    ''' Hands the form to the base controller.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)

    End Sub

End Class
