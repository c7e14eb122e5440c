' Generates the SIPREV XML export files chosen on the form's check boxes and, in this part of the
' class, builds the pensioner file. The Grava handler validates the screen, fills a default end
' date, then calls each selected generator in a fixed order. Those generators share the form-level
' flags locCancela, locSelecionou and glfPodeFecharForm and a log that collects critiques per
' file. Server and financial-history generation rely on funSelecionaSIPREV having run first, and
' dependants re-run it before their own file. For pensioners, the parameter tables are checked,
' the selection array is narrowed while rows are read, and PENSIONISTAS.XML is written only when
' no error was logged for that file.
#Region "Option's"
Option Explicit On
Option Strict Off
#End Region
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary
Imports GP.modRotinas


Partial Class frmSiprevGeraXML
    Inherits frmBase

#Region "Variaveis"

#End Region

#Region "Pensionista"

    ''' <summary>
    ''' Runs when the button bar raises Grava. Each generator adds its problems to the shared log
    ''' instead of stopping the run, so the choice between printing critiques and announcing success
    ''' is made once, after every selected file has been attempted.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Dim lcQuantasSelecoes As Short

        ' The log is cleared first so critiques from a previous run do not reach the report
        ' printed at the end.
        log.LimpaLog()

        ' Nothing is locked or shown when the screen fails validation.
        If Not ValidaTela() Then Exit Sub

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        sbbButtonBar.Enabled = False
        ' Blocks closing the form while generating; the success branch and the cancel path set it
        ' back to True.
        glfPodeFecharForm = False
        pnlAviso.Caption = "Aguarde... Gerando Arquivos Siprev em XML."
        pnlAviso.Visible = True
        cmdCancelaProcesso.Visible = True
        cmdCancelaProcesso.Enabled = True
        Refresh()
        ' Lets the notice panel and the cancel button paint before the long work starts.
        VB6Methods.DoEvents6()
        ' Reset so a cancel from an earlier run is not seen by the tests that follow each
        ' generator.
        locCancela = 0
        '------------------------------------------------------------
        locSelecionou = 0

        ' Without a valid end date the period becomes the whole month of dtDe: for dtDe on 15/03,
        ' the text 01/03 plus one month gives 01/04, and minus one day gives 31/03 of the same
        ' year.
        If Not VB6Methods.IsDate6(dadosSelecaoFuncionario.dtAte) Then
            dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy")))
        End If
        ' Counts the checked generators among nine boxes; chkFuncaoGratificada is not counted. The
        ' count is used only by the cancel tests below.
        lcQuantasSelecoes = 0
        If chkOrgao.Value = 1 Then lcQuantasSelecoes = lcQuantasSelecoes + 1
        If chkCarreiras.Value = 1 Then lcQuantasSelecoes = lcQuantasSelecoes + 1
        If chkCargo.Value = 1 Then lcQuantasSelecoes = lcQuantasSelecoes + 1
        If chkServidor.Value = 1 Then lcQuantasSelecoes = lcQuantasSelecoes + 1
        If chkDependente.Value = 1 Then lcQuantasSelecoes = lcQuantasSelecoes + 1
        If chkHistoricoFinanceiro.Value = 1 Then lcQuantasSelecoes = lcQuantasSelecoes + 1
        If chkHistoricoFuncionalRGPS.Value = 1 Then lcQuantasSelecoes = lcQuantasSelecoes + 1
        If chkHistoricoFuncionalRPPS.Value = 1 Then lcQuantasSelecoes = lcQuantasSelecoes + 1
        If chkPensionista.Value = 1 Then lcQuantasSelecoes = lcQuantasSelecoes + 1

        '------------------------------------------------------------
        If chkOrgao.Value <> 0 Then
            pnlAviso.Caption = "Aguarde... Gerando Arquivo Orgao.XML."
            GeraOrgaoXML()
        End If
        ' Comparison binds before And, so this reads locCancela And (count = 1): a non-zero
        ' locCancela stops the run here only when a single generator was selected, and with two or
        ' more the run goes on to the next step. The same test follows each generator.
        If locCancela And lcQuantasSelecoes = 1 Then GoTo ProcessoCancelado
        '------------------------------------------------------------
        If chkCarreiras.Value <> 0 Then
            pnlAviso.Caption = "Aguarde... Gerando Arquivo Carreiras.XML."
            GeraCarreirasXML()
        End If
        If locCancela And lcQuantasSelecoes = 1 Then GoTo ProcessoCancelado
        '------------------------------------------------------------
        If chkCargo.Value <> 0 Then
            pnlAviso.Caption = "Aguarde... Gerando Arquivo Cargo.XML."
            GeraCargoXML()
        End If
        If locCancela And lcQuantasSelecoes = 1 Then GoTo ProcessoCancelado
        '------------------------------------------------------------
        If chkHistoricoFuncionalRGPS.Value <> 0 Then
            ' The arguments 1 and 2 choose the RGPS and RPPS variants of the same functional
            ' history generator.
            GeraHistoricoFuncionalRGPS_RPPSXML(1)
        End If
        If locCancela And lcQuantasSelecoes = 1 Then GoTo ProcessoCancelado
        '------------------------------------------------------------
        If chkHistoricoFuncionalRPPS.Value <> 0 Then
            GeraHistoricoFuncionalRGPS_RPPSXML(2)
        End If
        If locCancela And lcQuantasSelecoes = 1 Then GoTo ProcessoCancelado
        '------------------------------------------------------------
        If chkDependente.Value <> 0 Then
            ' Dependants need the SIPREV degree-of-dependency mapping; when it is missing the
            ' whole run stops after this message, whatever else is checked. If cancel was not
            ' pressed, locCancela is still 0, so the cancel path adds no second message.
            If Not funVerificaGrauDependencia() Then
                supSMsgBox("Não foram efetuados os cadastramentos dos graus de dependência do Siprev." & Chr(13) & _
                           "Processo Cancelado.", vbExclamation + vbOKOnly)
                GoTo ProcessoCancelado
            End If
        End If
        '------------------------------------------------------------
        If chkServidor.Value Or chkHistoricoFinanceiro.Value Then
            ' The second argument is 2 when financial history is checked and 0 otherwise. A failed
            ' selection is only logged against the server file and the run continues.
            If Not funSelecionaSIPREV(False, If(chkHistoricoFinanceiro.Value <> 0, 2, 0)) Then
                log.AddMemError(arqServidor, "Ocorreu erro na seleção Siprev." & Chr(13) & "Processo Cancelado.")
            End If
        End If

        '------------------------------------------------------------
        If chkServidor.Value <> 0 Then
            GeraServidorXML()
        End If
        If locCancela And lcQuantasSelecoes = 1 Then GoTo ProcessoCancelado
        '------------------------------------------------------------
        If chkDependente.Value <> 0 Then
            ' Selection runs again with mode 0 so the dependant file reads a mode-0 selection even
            ' when the earlier call used mode 2.
            funSelecionaSIPREV(False, 0)
            GeraDependenteXML()
        End If
        If locCancela And lcQuantasSelecoes = 1 Then GoTo ProcessoCancelado
        '------------------------------------------------------------
        If chkHistoricoFinanceiro.Value <> 0 Then
            GeraHistoricoFinanceiroXML()
        End If
        If locCancela And lcQuantasSelecoes = 1 Then GoTo ProcessoCancelado
        '------------------------------------------------------------
        If chkPensionista.Value <> 0 Then
            GeraPensionistaXML()
        End If
        If locCancela And lcQuantasSelecoes = 1 Then GoTo ProcessoCancelado
        '------------------------------------------------------------
        If chkFuncaoGratificada.Value <> 0 Then
            ' Function-role generation has its own selection; on failure the error is logged and
            ' the XML step is skipped.
            If Not funSelecionaFuncaoGratificada() Then
                log.AddMemError(arqFuncaoGratificada, "Ocorreu erro na seleção Siprev.")
            Else
                GeraFuncaoGratificadaXML()
            End If
        End If
        If locCancela And lcQuantasSelecoes = 1 Then GoTo ProcessoCancelado

        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' Any error in the shared log prints the critique report and leaves the form's data in
        ' place; otherwise the user is told it finished, the form is cleared and closing is
        ' allowed again.
        If log.PossuiLogErro Then
            clsRelatorioCriticasSIPREV.Imprime(log.GetContainerLog())
        Else
            supSMsgBox("Processo concluído.", vbInformation + vbOKOnly)
            supLimpaForm(Me)
            VB6Methods.DoEvents6()
            locSelecionou = 0
            locCancela = 0
            glfPodeFecharForm = True
        End If
        ' The buttons are re-enabled by name on both outcomes.
        sbbButtonBar.ButtonEnabled("Gera") = True
        sbbButtonBar.ButtonEnabled("Seleciona") = True
        sbbButtonBar.ButtonEnabled("Limpa") = True
        sbbButtonBar.Enabled = True
        Exit Sub

OCORREUERRO1:
        If locSelecionou Then snpWork.Close()
        pnlAviso.Visible = False
        cmdCancelaProcesso.Visible = False
        On Error Resume Next
        locSelecionou = 0
        locCancela = 0
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        glfPodeFecharForm = True
        sbbButtonBar.ButtonEnabled("Gera") = True
        sbbButtonBar.ButtonEnabled("Seleciona") = True
        sbbButtonBar.ButtonEnabled("Limpa") = True
        Exit Sub

ProcessoCancelado:
        ' Reached from the cancel checks or from the missing dependency mapping. Only the value -1
        ' shows the user-cancel message and clears the form; the panel and buttons are restored
        ' either way.
        If locCancela = -1 Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supSMsgBox("Processo de geração cancelado pelo usuário.", vbInformation + vbOKOnly)
            supLimpaForm(Me)
        End If
        pnlAviso.Visible = False
        glfPodeFecharForm = True
        sbbButtonBar.ButtonEnabled("Gera") = True
        sbbButtonBar.ButtonEnabled("Seleciona") = True
        sbbButtonBar.ButtonEnabled("Limpa") = True
        sbbButtonBar.Enabled = True
        cmdCancelaProcesso.Visible = False
        On Error Resume Next
        locSelecionou = 0
        locCancela = 0
    End Sub

    ''' <summary>
    ''' Checks that the auxiliary SIPREV tables needed by the pensioner file hold at least one row.
    ''' It starts as True and turns False on each empty table; all checks run even after one fails,
    ''' so a single pass logs every missing table against arqPensionista.
    ''' </summary>
    Private Function ValidaParametrosPensionista() As Boolean
        Dim lcMensagemErro As String = ""
        Dim snpTabela As DAORecordset

        '-----------------------------------------------------------------------------
        ValidaParametrosPensionista = True

        '-----------------------------------------------------------------------------
        ' Validação dos Cadastros Auxiliares
        '-----------------------------------------------------------------------------
        'Tipo de Dependência
        glbSQL = " SELECT TOP 1 siprevgraudependencia.cdgraudependencia FROM siprevgraudependencia  "
        ' Only EOF matters: an empty snapshot means the table has no rows. The recordset is closed
        ' on both branches before snpTabela is reused, and a failure to open the query jumps to
        ' the handler that shows the translated error.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapShot, glbPlataforma, snpTabela) Then GoTo OCORREUERRO1
        If snpTabela.EOF Then
            snpTabela.Close()
            lcMensagemErro = "Não foram configurados os tipos de dependência SIPREV."
            log.AddMemError(arqPensionista, lcMensagemErro)
            ValidaParametrosPensionista = False
        Else
            snpTabela.Close()
        End If

        'Motivo de Início de Relação de Dependencia
        glbSQL = " Select TOP 1 siprevmotivoinicioREldep.cdMotivoInicioRelDep From siprevmotivoinicioREldep "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapShot, glbPlataforma, snpTabela) Then GoTo OCORREUERRO1
        If snpTabela.EOF Then
            snpTabela.Close()
            lcMensagemErro = "Não foram configurados os Motivos de Início da Relação de Dependência."
            log.AddMemError(arqPensionista, lcMensagemErro)
            ValidaParametrosPensionista = False
        Else
            snpTabela.Close()
        End If

        'Motivo de Fim de Relação de Dependencia
        glbSQL = "Select TOP 1 siprevmotivoinicioREldep.cdMotivoInicioRelDep From siprevmotivoinicioREldep"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapShot, glbPlataforma, snpTabela) Then GoTo OCORREUERRO1
        If snpTabela.EOF Then
            snpTabela.Close()
            lcMensagemErro = "Não foram configurados os Motivos de Fim da Relação de Dependência."
            log.AddMemError(arqPensionista, lcMensagemErro)
            ValidaParametrosPensionista = False
        Else
            snpTabela.Close()
        End If

        'Estado Civil
        glbSQL = " Select cdEstadoCivilSIPREV From SIPREVEstadoCivil "
        ' This query has no TOP 1, but only EOF is read, so the outcome is the same.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapShot, glbPlataforma, snpTabela) Then GoTo OCORREUERRO1
        If snpTabela.EOF Then
            snpTabela.Close()
            lcMensagemErro = "Não foram configurados os Estados Civis."
            log.AddMemError(arqPensionista, lcMensagemErro)
            ValidaParametrosPensionista = False
        Else
            snpTabela.Close()
        End If

        Exit Function

        '------------------------------------------------------------------------
OCORREUERRO1:
        ' snpWork is closed only when the locSelecionou flag says a selection is open.
        If locSelecionou Then snpWork.Close()
        'Mensagem de erro 1
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Function

    ''' <summary>
    ''' Builds PENSIONISTAS.XML from the rows of GetPensionistas, one set of elements per row, and
    ''' returns False when there are none. The shared selection flags are changed while it runs and
    ''' restored on every way out.
    ''' </summary>
    Private Function GeraPensionistaXML() As Boolean
        Dim oXML As clsXML
        Dim lcXML As System.Xml.XmlElement
        Dim snapPensionista As DAORecordset
        Dim snapWork As DAORecordset
        Dim tagArquivo As System.Xml.XmlElement
        Dim tagPensionista As System.Xml.XmlElement
        Dim tagDados As System.Xml.XmlElement
        Dim tagDependencia As System.Xml.XmlElement
        Dim tagServidor As System.Xml.XmlElement
        Dim tagDadosPessoais As System.Xml.XmlElement
        Dim tagDocumentos As System.Xml.XmlElement
        Dim tagContato As System.Xml.XmlElement
        Dim tagCertidain As System.Xml.XmlElement
        Dim lc_inserePensaoCapped As Boolean
        Dim lc_inserePensaoTemporaria As Boolean
        Dim lc_inserePensaoDefinitiva As Boolean
        Dim lc_inserePensao_Sobrevivencia As Boolean

        oXML = New clsXML
        ' The four situation flags are saved as Booleans, then entry 3 alone is set to -1 for the
        ' duration. If the array is numeric, a restored True becomes -1, so a saved 1 comes back
        ' as -1 while 0 stays 0.
        lc_inserePensaoCapped = (dadosSelecaoFuncionario.inSituacaoFuncional(1) <> 0)
        lc_inserePensaoTemporaria = (dadosSelecaoFuncionario.inSituacaoFuncional(2) <> 0)
        lc_inserePensaoDefinitiva = (dadosSelecaoFuncionario.inSituacaoFuncional(3) <> 0)
        lc_inserePensao_Sobrevivencia = (dadosSelecaoFuncionario.inSituacaoFuncional(4) <> 0)
        dadosSelecaoFuncionario.inSituacaoFuncional(1) = 0
        dadosSelecaoFuncionario.inSituacaoFuncional(2) = 0
        dadosSelecaoFuncionario.inSituacaoFuncional(3) = -1
        dadosSelecaoFuncionario.inSituacaoFuncional(4) = 0

        Try
            ' A failed parameter check leaves through Encerra_Function, which restores the flags;
            ' no file is written and the result stays False.
            If Not ValidaParametrosPensionista() Then GoTo Encerra_Function

            pnlAviso.Caption = "Aguarde... Gerando Orgao.XML "

            locCancela = False
            LocTotalReg = 0

            ' The header declares ISO-8859-1, and the root uses the ns2 prefix with its namespace
            ' declared as an attribute.
            oXML.CriaDocumento()
            oXML.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1"" standalone=""yes""")
            tagArquivo = oXML.CriaElemento("ns2:siprev", , lcXML)
            oXML.CriaAtributo(tagArquivo, "xmlns:ns2", "http://www.dataprev.gov.br/siprev")

            tagDados = oXML.CriaElemento("ente", , tagArquivo)
            oXML.CriaAtributo(tagDados, "siafi", CStr(locCdSiafi))
            oXML.CriaAtributo(tagDados, "cnpj", LocCNPJ)
            tagPensionista = oXML.CriaElemento("pensionistas", , tagArquivo)
            oXML.CriaAtributo(tagPensionista, "operacao", "I")
            snapPensionista = GetPensionistas()
            ' True is set before the empty check, so the empty case must set False before leaving.
            GeraPensionistaXML = True
            If snapPensionista.EOF Then
                log.AddMemError(arqPensionista, "Não foram encontrados Pensionistas a serem gerados.")
                GeraPensionistaXML = False
                GoTo Encerra_Function
            End If

            ' dependencias is created once, before the loop, as a child of pensionistas; the
            ' per-row elements further down are appended directly under pensionistas.
            tagDependencia = oXML.CriaElemento("dependencias", , tagPensionista)
            snapPensionista.MoveFirst()
            Do While Not snapPensionista.EOF
                ' finsPrevidenciarios is always 1. Each optional value becomes an attribute only
                ' when its column is not Null, and dates must also pass IsDate6; they are written
                ' as yyyy-mm-dd, so 5 July comes out as year, then 07, then 05.
                Call oXML.CriaAtributo(tagDependencia, "tipoDependencia", snapPensionista("tipoDependencia").Value)
                Call oXML.CriaAtributo(tagDependencia, "finsPrevidenciarios", "1")
                If Not IsNull(snapPensionista("dataInicioDependencia").Value) Then
                    If VB6Methods.IsDate6(snapPensionista("dataInicioDependencia").Value) Then
                        Call oXML.CriaAtributo(tagDependencia, "dataInicioDependencia", VB6Methods.Format6(snapPensionista("dataInicioDependencia").Value, "yyyy-mm-dd"))
                    End If
                End If
                If Not IsNull(snapPensionista("dataFimDependencia").Value) Then
                    If VB6Methods.IsDate6(snapPensionista("dataFimDependencia").Value) Then
                        Call oXML.CriaAtributo(tagDependencia, "dataFimDependencia", VB6Methods.Format6(snapPensionista("dataFimDependencia").Value, "yyyy-mm-dd"))
                    End If
                End If
                If Not IsNull(snapPensionista("dataInicioPensao").Value) Then
                    If VB6Methods.IsDate6(snapPensionista("dataInicioPensao").Value) Then
                        Call oXML.CriaAtributo(tagDependencia, "dataInicioPensao", VB6Methods.Format6(snapPensionista("dataInicioPensao").Value, "yyyy-mm-dd"))
                    End If
                End If
                If Not IsNull(snapPensionista("motivoInicioDependencia").Value) Then
                    Call oXML.CriaAtributo(tagDependencia, "motivoInicioDependencia", snapPensionista("motivoInicioDependencia").Value)
                End If
                If Not IsNull(snapPensionista("motivoFimDependencia").Value) Then
                    Call oXML.CriaAtributo(tagDependencia, "motivoFimDependencia", snapPensionista("motivoFimDependencia").Value)
                End If

                ' The titular server is looked up by matrícula and contract sequence; when no row
                ' comes back, no servidor element is written for this pensioner.
                snapWork = GetDadosServidor(snapPensionista("cdMatriculaTitular").Value, snapPensionista("sqContratoTitular").Value)

                If Not snapWork.EOF Then
                    tagServidor = oXML.CriaElemento("servidor", , tagDependencia)
                    If Not IsNull(snapWork("dataNascimento").Value) Then
                        If VB6Methods.IsDate6(snapWork("dataNascimento").Value) Then
                            Call oXML.CriaAtributo(tagServidor, "dataNascimento", VB6Methods.Format6(snapWork("dataNascimento").Value, "yyyy-mm-dd"))
                        End If
                    End If
                    If Not IsNull(snapWork("nome").Value) Then
                        Call oXML.CriaAtributo(tagServidor, "nome", snapWork("nome").Value)
                    End If
                    If Not IsNull(snapWork("nomeMae").Value) Then
                        Call oXML.CriaAtributo(tagServidor, "nomeMae", snapWork("nomeMae").Value)
                    End If
                    If Not IsNull(snapWork("numeroCPF").Value) Then
                        Call oXML.CriaAtributo(tagServidor, "numeroCPF", snapWork("numeroCPF").Value)
                    End If
                    If Not IsNull(snapWork("numeroNIT").Value) Then
                        Call oXML.CriaAtributo(tagServidor, "numeroNIT", snapWork("numeroNIT").Value)
                    End If
                End If

                ' Null columns are skipped rather than written empty, so an attribute can be
                ' missing on one pensioner and present on the next.
                tagDadosPessoais = oXML.CriaElemento("dadosPessoais", , tagPensionista)
                If Not IsNull(snapPensionista("dataNascimento").Value) Then
                    If VB6Methods.IsDate6(snapPensionista("dataNascimento").Value) Then
                        Call oXML.CriaAtributo(tagDadosPessoais, "dataNascimento", VB6Methods.Format6(snapPensionista("dataNascimento").Value, "yyyy-mm-dd"))
                    End If
                End If
                If Not IsNull(snapPensionista("estadoCivil").Value) Then
                    Call oXML.CriaAtributo(tagDadosPessoais, "estadoCivil", snapPensionista("estadoCivil").Value)
                End If
                If Not IsNull(snapPensionista("nome").Value) Then
                    Call oXML.CriaAtributo(tagDadosPessoais, "nome", snapPensionista("nome").Value)
                End If
                If Not IsNull(snapPensionista("nomeMae").Value) Then
                    Call oXML.CriaAtributo(tagDadosPessoais, "nomeMae", snapPensionista("nomeMae").Value)
                End If
                If Not IsNull(snapPensionista("nomePai").Value) Then
                    Call oXML.CriaAtributo(tagDadosPessoais, "nomePai", snapPensionista("nomePai").Value)
                End If
                If Not IsNull(snapPensionista("sexo").Value) Then
                    Call oXML.CriaAtributo(tagDadosPessoais, "sexo", snapPensionista("sexo").Value)
                End If

                tagDocumentos = oXML.CriaElemento("documentos", , tagPensionista)
                If Not IsNull(snapPensionista("numeroCPF").Value) Then
                    Call oXML.CriaAtributo(tagDocumentos, "numeroCPF", snapPensionista("numeroCPF").Value)
                End If
                If Not IsNull(snapPensionista("numeroNIT").Value) Then
                    Call oXML.CriaAtributo(tagDocumentos, "numeroNIT", snapPensionista("numeroNIT").Value)
                End If

                ' Contact and certificate text is trimmed of surrounding spaces before writing,
                ' except numeroTermoCertidao, which is written as read.
                tagContato = oXML.CriaElemento("contato", , tagPensionista)
                If Not IsNull(snapPensionista("telefone").Value) Then
                    Call oXML.CriaAtributo(tagContato, "telefone", Trim(snapPensionista("telefone").Value))
                End If
                If Not IsNull(snapPensionista("dddTelefone").Value) Then
                    Call oXML.CriaAtributo(tagContato, "dddTelefone", Trim(snapPensionista("dddTelefone").Value))
                End If
                If Not IsNull(snapPensionista("email").Value) Then
                    Call oXML.CriaAtributo(tagContato, "email", Trim(snapPensionista("email").Value))
                End If

                tagCertidain = oXML.CriaElemento("certidaoNascimento", , tagPensionista)
                If Not IsNull(snapPensionista("numeroFolhaCertidao").Value) Then
                    Call oXML.CriaAtributo(tagCertidain, "numeroFolhaCertidao", Trim(snapPensionista("numeroFolhaCertidao").Value))
                End If
                If Not IsNull(snapPensionista("numeroLivroCertidao").Value) Then
                    Call oXML.CriaAtributo(tagCertidain, "numeroLivroCertidao", Trim(snapPensionista("numeroLivroCertidao").Value))
                End If
                If Not IsNull(snapPensionista("numeroTermoCertidao").Value) Then
                    Call oXML.CriaAtributo(tagCertidain, "numeroTermoCertidao", snapPensionista("numeroTermoCertidao").Value)
                End If

                ' The counter feeds the progress caption, padded to five digits: the 42nd row
                ' shows 00042.
                LocTotalReg += 1
                pnlAviso.Caption = "Aguarde...Gerando Pensionista XML " & VB6Methods.Format6(LocTotalReg, "00000")

                ' Without MoveNext the loop would never reach EOF.
                snapPensionista.MoveNext()
            Loop

            ' Saving depends only on errors logged for arqPensionista, so a run with critiques for
            ' this file prints the report but writes no pensioner file.
            If Not log.AquivoPossuiLogErro(arqPensionista) Then
                ' Adds the separator only when the folder text lacks a trailing backslash: saida
                ' becomes saida\PENSIONISTAS.XML, and saida\ does not get a second one.
                If Microsoft.VisualBasic.Right(txtNMArquivo.Text, 1) = "\" Then
                    oXML.SalvaDocumento(txtNMArquivo.Text & "PENSIONISTAS.XML")
                Else
                    oXML.SalvaDocumento(txtNMArquivo.Text & "\PENSIONISTAS.XML")
                End If
            End If
            ' The document is released whether or not it was saved.
            oXML.DestroiDocumento()
            oXML = Nothing
            GeraPensionistaXML = True
            dadosSelecaoFuncionario.inSituacaoFuncional(1) = lc_inserePensaoCapped
            dadosSelecaoFuncionario.inSituacaoFuncional(2) = lc_inserePensaoTemporaria
            dadosSelecaoFuncionario.inSituacaoFuncional(3) = lc_inserePensaoDefinitiva
            dadosSelecaoFuncionario.inSituacaoFuncional(4) = lc_inserePensao_Sobrevivencia
        Catch ex As Exception
            dadosSelecaoFuncionario.inSituacaoFuncional(1) = lc_inserePensaoCapped
            dadosSelecaoFuncionario.inSituacaoFuncional(2) = lc_inserePensaoTemporaria
            dadosSelecaoFuncionario.inSituacaoFuncional(3) = lc_inserePensaoDefinitiva
            dadosSelecaoFuncionario.inSituacaoFuncional(4) = lc_inserePensao_Sobrevivencia
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
        Exit Function

' Reached by GoTo from inside the Try for the failed parameter check and for the empty result; it
' restores the same four flags as the other exits.
Encerra_Function:
        dadosSelecaoFuncionario.inSituacaoFuncional(1) = lc_inserePensaoCapped
        dadosSelecaoFuncionario.inSituacaoFuncional(2) = lc_inserePensaoTemporaria
        dadosSelecaoFuncionario.inSituacaoFuncional(3) = lc_inserePensaoDefinitiva
        dadosSelecaoFuncionario.inSituacaoFuncional(4) = lc_inserePensao_Sobrevivencia
    End Function

#End Region

End Class
