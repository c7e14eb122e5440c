' Builds the XML income-statement proof for one employee and handles the form controls for
' choosing between printing, file generation and the income-statement process. The XML method
' fills the shared fields topico, subTopico, resultTopico and descricaoSubTopico, calls
' BuscaTopicoXML, and writes the returned values as elements under a single root. The finished
' text goes into comprovanteRendimentosPagos and is then saved by GravaComprovanteXML. The option
' handlers enable, disable and reset controls so that each process exposes only its own inputs and
' action button. The formatting-code handlers look up and validate a code against the
' ComprovanteLaserFormato table.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Support
Imports VBLibrary.VBRUN

Partial Public Class clrComprovante
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Returns True only when the whole document was built and GravaComprovanteXML succeeded.
    ''' parBookmark is the employee recordset position as a string. It is converted back with
    ''' StringToByteArray6 and reassigned to snpFuncionario before later lookup blocks, so those
    ''' lookups start again from the caller's row. Any exception makes the result False.
    ''' </summary>
    Private Function GeraComprovanteRendimentosPagosXML(ByVal parBookmark As String) As Boolean
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '' geraXML
        ''
        '' O xml foi definido pela Receita Federal em: 
        ''     http://www.receita.fazenda.gov.br/pessoajuridica/dirf/layout2014.htm
        ''
        '' Para validar o xml utilizar:
        ''   http://receita.economia.gov.br/orientacao/tributaria/declaracoes-e-demonstrativos/dirf-documentacao/layout_xml_dirf_2014 
        ''
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim locArquivoXMLServidor As SULibrary.clsXML = New SULibrary.clsXML
        Dim locElemento As System.Xml.XmlElement
        Dim locNoPrincipal As System.Xml.XmlElement
        Dim locNoGrupoTopicos As System.Xml.XmlElement
        Dim locNoDado As System.Xml.XmlElement
        Dim locI As Short
        Dim locCpf As String
        Dim locNomeGrande As String
        Dim locNomeBenef As String

        Try
            ' The result starts as False so that every early exit and the Catch path report
            ' failure unless the final assignment is reached.
            GeraComprovanteRendimentosPagosXML = False
            ' The document must exist before the declaration and any element is added, because
            ' every later CriaElemento call attaches to it.
            locArquivoXMLServidor.CriaDocumento()
            locArquivoXMLServidor.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""UTF-8""")

            ' Comprovando RY - Informe de Rendimentos Pagos e do Imposto sobre a Renda
            locElemento = locArquivoXMLServidor.CriaElemento("informeRendimentosFontePagadora", , locElemento)
            ' The header collects the payer, the beneficiary and the year fields. It hangs off the
            ' root element, which later lists also reuse as their parent.
            locNoPrincipal = locArquivoXMLServidor.CriaElemento("header", , locElemento)

            'CPF/CNPJ do Estabelecimento
            cpfCnpjFontePagadora = locStringCGC
            ' The payer's CPF/CNPJ is copied from locStringCGC into the shared
            ' cpfCnpjFontePagadora field and written as given, with no padding.
            locNoDado = locArquivoXMLServidor.CriaElemento("cpfCnpjFontePagadora", cpfCnpjFontePagadora, locNoPrincipal)

            locNomeGrande = ""
            ' The company name is cut to its first 60 characters. For example, a 75-character name
            ' keeps characters 1 to 60, and a 40-character name is kept whole.
            If Len6(glbNomeEmpresa) > 60 Then
                locNomeGrande = Left(glbNomeEmpresa, 60)
            Else
                locNomeGrande = glbNomeEmpresa
            End If

            ' An empty company name produces no nomeFontePagadora element at all, rather than an
            ' empty one.
            If Len6(locNomeGrande) > 0 Then
                locNoDado = locArquivoXMLServidor.CriaElemento("nomeFontePagadora", locNomeGrande, locNoPrincipal)
            End If

            ' CPF do Servidor
            locCpf = ""
            ' The format mask pads the CPF with leading zeros to 11 digits, so a stored 123
            ' becomes 00000000123.
            locCpf = Format6(snpFuncionario("nrCPF").Value, "00000000000", 0, 0)
            locNoDado = locArquivoXMLServidor.CriaElemento("cpfBeneficiario", locCpf, locNoPrincipal)

            locNomeBenef = ""
            ' The employee name follows the same 60-character cut as the company name.
            If Len6(snpFuncionario("nmFuncionario").Value) > 60 Then
                locNomeBenef = Left(snpFuncionario("nmFuncionario").Value, 60)
            Else
                locNomeBenef = snpFuncionario("nmFuncionario").Value
            End If

            If Len6(locNomeBenef) > 0 Then
                ' vbProperCase capitalises the first letter of each word and lowercases the rest,
                ' so an all-caps name is written in mixed case.
                locNoDado = locArquivoXMLServidor.CriaElemento("nomeBeneficiario", StrConv6(locNomeBenef, vbProperCase, 0), locNoPrincipal)
            End If

            '' Ano Exercicio, sempre é o ano corrente      
            locNoDado = locArquivoXMLServidor.CriaElemento("anoExercicio", Year(glbDtRef), locNoPrincipal)

            '' Ano calendario, sempre é ano anterior      
            locNoDado = locArquivoXMLServidor.CriaElemento("anoCalendario", mskAnoBase.Text, locNoPrincipal)

            '#3-Rendimentos Tributáveis Recebidos (Pessoas Jurídicas) Fonte de Rendimento
            '<listaRendimentosTributaveisRecebidosPessoaJuridica>
            locNoPrincipal = locArquivoXMLServidor.CriaElemento("listaRendimentosTributaveisRecebidosPessoaJuridica", , locElemento)

            '<itemRendimentosTributaveisRecebidosPessoaJuridica>
            locNoPrincipal = locArquivoXMLServidor.CriaElemento("itemRendimentosTributaveisRecebidosPessoaJuridica", , locNoPrincipal)

            '<totalRendimentoInclusiveFerias>
            'Titulo.: Total dos Rendimentos Tributáveis, Inclusive Férias e Gratificação Natalina
            'Topico.: 3.2
            resultTopico = "0"
            ' Each lookup resets resultTopico to "0" and descricaoSubTopico to empty before
            ' setting topico and subTopico. This keeps a lookup that returns nothing from reusing
            ' the previous topic's values.
            descricaoSubTopico = ""
            topico = 3
            subTopico = 1
            BuscaTopicoXML()
            ' This total is written exactly as BuscaTopicoXML left it. The three topics that
            ' follow strip periods first.
            locNoGrupoTopicos = locArquivoXMLServidor.CriaElemento("totalRendimentoInclusiveFerias", resultTopico, locNoPrincipal)

            '<contribuicaoPrevidenciariaOficial>
            'Titulo.: Contribuições a Entidades de Previdência Oficial da União, Estados, Distrito Federal e Municípios e a Entidades de Previdência Complementar, a Fundos de Aposentadoria Programada Individual (FAPI), a Planos de Seguro de Previdência Complementar
            'Topico.: 3.3
            resultTopico = "0"
            descricaoSubTopico = ""
            topico = 3
            subTopico = 2
            BuscaTopicoXML()
            ' Every period in the returned text is removed before the value is written. A value
            ' with no periods passes through unchanged.
            resultTopico = Replace(resultTopico, ".", "")
            locNoGrupoTopicos = locArquivoXMLServidor.CriaElemento("contribuicaoPrevidenciariaOficial", resultTopico, locNoPrincipal)

            '<impostoRetidoFonte>
            'Titulo.: Imposto sobre a Renda Retido na Fonte
            'Topico.: 3.8
            resultTopico = "0"
            descricaoSubTopico = ""
            topico = 3
            subTopico = 5
            BuscaTopicoXML()
            resultTopico = Replace(resultTopico, ".", "")
            locNoGrupoTopicos = locArquivoXMLServidor.CriaElemento("impostoRetidoFonte", resultTopico, locNoPrincipal)

            ' '<decimoTerceiro>
            'Titulo.: 13O Salário
            'Topico.: 3.13
            resultTopico = "0"
            descricaoSubTopico = ""
            ' Both this element and the later decimoTerceiro in the exempt list come from topico
            ' 5, subTopico 1.
            topico = 5
            subTopico = 1
            BuscaTopicoXML()
            resultTopico = Replace(resultTopico, ".", "")
            locNoGrupoTopicos = locArquivoXMLServidor.CriaElemento("decimoTerceiro", resultTopico, locNoPrincipal)

            'volta final
            snpFuncionario.Bookmark = StringToByteArray6(parBookmark)

            '<irrfDecimoTerceiro>
            'Titulo.: 13O Salário
            'Topico.: 3.14
            resultTopico = "0"
            ' This lookup runs after snpFuncionario has been repositioned to parBookmark.
            descricaoSubTopico = ""
            topico = 5
            subTopico = 5
            BuscaTopicoXML()
            resultTopico = Replace(resultTopico, ".", "")
            locNoGrupoTopicos = locArquivoXMLServidor.CriaElemento("irrfDecimoTerceiro", resultTopico, locNoPrincipal)

            ' The supplementary-pension section is delegated. It receives the document and the
            ' root element, so whatever it adds sits beside the lists built here.
            funVerificaGeraXMLPrevidenciaComp(locArquivoXMLServidor, locElemento)

            '#4- Rendimentos Isentos e Não-Tributáveis  - Fonte de Rendimento    
            '<listaRendimentosIsentosNaoTributaveis>
            locNoPrincipal = locArquivoXMLServidor.CriaElemento("listaRendimentosIsentosNaoTributaveis", , locElemento)


            'volta final
            snpFuncionario.Bookmark = StringToByteArray6(parBookmark)

            ' The loop below asks for topico 4, subtopics 1 to 11. Each subtopic is mapped to an
            ' exempt-income type code, and only mapped ones produce an item.
            locI = 0
            Dim locCodigoClass As Short = 0

            ' 1-Bolsa de estudo recebida diretamente do Poder Público, para aplicação em estudos no país;
            ' 2-Diárias e ressarcimentos de despesas de viagem;
            ' 3-Doações, heranças e legados recebidos de pessoas não ligadas ao doador, herdeiro ou legatário,
            '   por testamento ou por sentença judicial, se desvinculados da prestação de serviços;
            ' 4-Fundo de Aposentadoria Programada Individual (FAPI);
            ' 5-Indenização por Rescisão de Contrato de Trabalho, inclusive a título de incentivo ao desligamento,
            '   até o limite da lei;
            ' 6-Lucros e dividendos recebidos até 2009, relativos à participação nos lucros ou resultados de pessoa
            '   jurídica, apurados com base no lucro real, presumido ou arbitrado, à pessoa física residente no País;
            ' 7-Parcelas de indenizações trabalhistas sujeitas à incidência do imposto, pagas acumuladamente pela
            '   Justiça do Trabalho, quanto aos rendimentos declarados não acumuláveis em declaração de ajuste;
            ' 8-Pensão, proventos de aposentadoria ou reforma recebidos por portadores de moléstia grave e
            '   aposentados com idade igual ou superior a 65 (sessenta e cinco) anos;
            '10-Rendimentos recebidos de cooperativas

            For locI = 0 To 10

                resultTopico = "0"
                descricaoSubTopico = ""
                topico = 4
                ' locI runs from 0 to 10, so subTopico runs from 1 to 11.
                subTopico = locI + 1
                BuscaTopicoXML()

                ' Subtopics 7, 9 and 11 fall to Case Else and get code 0. Subtopic 2 gets 10 and
                ' subtopic 8 gets 11, so the codes do not follow subtopic order.
                Select Case subTopico
                    Case 1
                        locCodigoClass = 1
                    Case 2
                        locCodigoClass = 10
                    Case 3
                        locCodigoClass = 2
                    Case 4
                        locCodigoClass = 3
                    Case 5
                        locCodigoClass = 4
                    Case 6
                        locCodigoClass = 5
                    Case 8
                        locCodigoClass = 11
                    Case 10
                        locCodigoClass = 7
                    Case Else
                        locCodigoClass = 0
                End Select

                resultTopico = Replace(resultTopico, ".", "")
                ' A zero code skips the item entirely, so unmapped subtopics never appear in the
                ' XML whatever their value.
                If locCodigoClass > 0 Then
                    locNoGrupoTopicos = locArquivoXMLServidor.CriaElemento("itemRendimentosIsentosNaoTributaveis", , locNoPrincipal)
                    locNoDado = locArquivoXMLServidor.CriaElemento("tipoRendimentoIsento", locCodigoClass, locNoGrupoTopicos)
                    ' The mask is 11 zeros followed by ".00". A value of 1234 is written as
                    ' 00000001234.00.
                    locNoDado = locArquivoXMLServidor.CriaElemento("valorRendimento", Format6(resultTopico, String6(11, "0") + ".00", 0, 0), locNoGrupoTopicos)
                End If
            Next

            '##3.14-13º Salário Isento e Não-Tributável 
            resultTopico = "0"
            descricaoSubTopico = ""
            topico = 5
            subTopico = 1
            BuscaTopicoXML()
            resultTopico = Replace(resultTopico, ".", "")
            ' locNoGrupoTopicos still points at the last item group the loop created, so this
            ' element is appended inside that item rather than directly under the list.
            locNoDado = locArquivoXMLServidor.CriaElemento("decimoTerceiro", resultTopico, locNoGrupoTopicos)

            ' The alimony section is delegated with the same document and root element as the
            ' supplementary-pension call.
            funVerificaGeraXMLPensaoAlimenticia(locArquivoXMLServidor, locElemento)

            '<listaOutrosRendimentosSujeitosTributacaoExclusiva>
            locNoPrincipal = locArquivoXMLServidor.CriaElemento("listaOutrosRendimentosSujeitosTributacaoExclusiva", , locElemento)

            locI = 0
            ' Topico 5, subtopics 2 to 9, are read here. Subtopic 1 was already used for the two
            ' decimoTerceiro elements.
            For locI = 2 To 9
                ' 02-Décimo  terceiro  salário pago diretamente a beneficiário ou a sucessor em função de  ação 
                '   trabalhista,  decisão  da Justiça,  homologações  judiciais. 
                ' 03-Décimo terceiro salário pago diretamente a beneficiário ou a sucessor, em reclamatória 
                '   proposta pelo empregado com a interferência dos sindicatos de classe. 

                resultTopico = "0"
                descricaoSubTopico = ""
                topico = 5
                subTopico = locI
                BuscaTopicoXML()

                ' Only subtopics that come back with a description become items. An empty
                ' description means the subtopic is skipped even if it has a value.
                If descricaoSubTopico <> "" Then
                    locNoGrupoTopicos = locArquivoXMLServidor.CriaElemento("itemOutrosRendimentosSujeitosTributacaoExclusiva", , locNoPrincipal)
                    locNomeGrande = ""
                    ' The description is cut to 60 characters before writing, the same limit used
                    ' for the names.
                    If Len6(descricaoSubTopico) > 60 Then
                        locNomeGrande = Left(descricaoSubTopico, 60)
                    Else
                        locNomeGrande = descricaoSubTopico
                    End If

                    If Len6(locNomeGrande) > 0 Then
                        locNoDado = locArquivoXMLServidor.CriaElemento("descricaoRendimento", locNomeGrande, locNoGrupoTopicos)
                    End If

                    resultTopico = Replace(resultTopico, ".", "")
                    ' The value uses the same 11-digit, two-decimal mask as the exempt-income
                    ' items.
                    locNoDado = locArquivoXMLServidor.CriaElemento("valorRendimento", Format6(resultTopico, String6(11, "0") + ".00", 0, 0), locNoGrupoTopicos)
                End If
            Next

            '#6- Rendimentos Recebidos Acumuladamente - RRA

            '##4.7-Quantidade de Meses  
            resultTopico = "0"
            descricaoSubTopico = ""
            topico = 6
            subTopico = 7
            Call BuscaTopicoXML()

            ' The comparison is between strings. A month count of 5 formats as "005", which sorts
            ' above "000", so the RRA list is created only for a non-zero count.
            If Format6(resultTopico, "000", 0, 0) > "000" Then
                locNoPrincipal = locArquivoXMLServidor.CriaElemento("listaRendimentosRecebidosAcumuladamente", , locElemento)
                locNoGrupoTopicos = locArquivoXMLServidor.CriaElemento("itemRendimentosRecebidosAcumuladamente", , locNoPrincipal)

                ' numeroMeses is always three digits, so 12 is written as 012.
                locNoDado = locArquivoXMLServidor.CriaElemento("numeroMeses", Format6(resultTopico, "000", 0, 0), locNoGrupoTopicos)

                'obs.: o mes de recebimento não é informado no comprovante, mas tem de enviar o campo
                locNoDado = locArquivoXMLServidor.CriaElemento("mesRecebimento", "00", locNoGrupoTopicos)
            End If

            '##4.4-Pensão Alimentícia 
            resultTopico = "0"
            descricaoSubTopico = ""
            topico = 6
            subTopico = 4
            Call BuscaTopicoXML()
            resultTopico = Replace(resultTopico, ".", "")

            If resultTopico > 0 Then
                ' The pension list is nested under locNoGrupoTopicos. When the month block above
                ' ran, that variable holds the RRA item.
                locNoGrupoTopicos = locArquivoXMLServidor.CriaElemento("listaPensaoAlimenticiaRRA", , locNoGrupoTopicos)
                Dim locNoAlimentado As System.Xml.XmlElement
                locNoAlimentado = locArquivoXMLServidor.CriaElemento("itemPensaoAlimenticiaRRA", , locNoGrupoTopicos)

                'nao tem o nome do alimentado no comprovante, apenas junta tudo num so <itemPensaoAlimenticiaRRA>
                locNoDado = locArquivoXMLServidor.CriaElemento("nomeAlimentando", "Total da Pensão RRA", locNoAlimentado)
                ' All RRA alimony is written as a single item with a fixed name, using the total
                ' value in the 11-digit mask.
                locNoDado = locArquivoXMLServidor.CriaElemento("valorPago", Format6(resultTopico, String6(11, "0") + ".00", 0, 0), locNoAlimentado)
            End If

            comprovanteRendimentosPagos = ""
            ' The XML text is copied into comprovanteRendimentosPagos before DestroiDocumento
            ' runs. GravaComprovanteXML then saves that field.
            comprovanteRendimentosPagos = locArquivoXMLServidor.DocumentoXml.OuterXml
            locArquivoXMLServidor.DestroiDocumento()
            locArquivoXMLServidor = Nothing

            ' A failed save returns False even though the document was fully built.
            If Not GravaComprovanteXML() Then
                GeraComprovanteRendimentosPagosXML = False
                Exit Function
            End If

            GeraComprovanteRendimentosPagosXML = True

        Catch obErro As Exception
            ' Any exception, from a lookup, a format or the save, is absorbed here and reported
            ' only as a False result.
            GeraComprovanteRendimentosPagosXML = False
        End Try

    End Function

    ''' <summary>
    ''' Fills the shared glb lookup settings that supConsultaTabela reads: title, table, column
    ''' captions, fields, the return column and the SQL. It then opens the lookup.
    ''' </summary>
    Public Sub mskCdFormatacao_ButtonClick()

        Try

            glbTituloConsulta = "Formatação de Arquivo Comprovante Laser"
            glbNomeTabela = "ComprovanteLaserFormato"
            glbNomeColunas = "[Código] [Descrição]"
            glbCampo = "[CdFormatacao] [DsFormatacao]"
            glbRetorno = "CdFormatacao"

            ' Only rows with cdTabela = 1 are offered in the lookup.
            glbSQL = "Select * from ComprovanteLaserFormato where cdTabela = 1"

            glbNomeDatabase = ""
            ' The lookup runs on the company database connection, so glbNomeDatabase is cleared.
            glbConnect = glbDatabaseEmpresaODBC.Connect

            Call supConsultaTabela("", Nothing)
            ' An empty glbItemSelect means nothing was chosen. The field keeps its old text and
            ' only gets focus back.
            If glbItemSelect <> "" Then
                mskcdFormatacao.Text = glbItemSelect
                Call supVoltaCampo(mskcdFormatacao)
                ' The TAB keystroke moves focus on to the next control after the selected code is
                ' placed in the field.
                modRotinas.SendKeys("{TAB}", False)
            Else
                Call supVoltaCampo(mskcdFormatacao)
            End If
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch obErro As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Validates the formatting code when the field loses focus. The field is disabled only when
    ''' the code is non-zero and has a registered description.
    ''' </summary>
    Public Sub mskCdFormatacao_Leave()

        Try
            If supValidaCampo(mskcdFormatacao) = False Then
                Exit Sub
            End If

            'cdFormatacao
            If Val(mskcdFormatacao.Text) = 0 Then   'cdFormatacao
                ' Val returns 0 for blank or non-numeric text, so those inputs are rejected here
                ' together with a literal 0.
                supSMsgBox("Informe o código da formatação.", vbExclamation)     'cdFormatacao
                Call supVoltaCampo(mskcdFormatacao)   'cdFormatacao
                Exit Sub
            End If

            ' LeituraFormatacao returns the description for the code. An empty string is treated
            ' as an unregistered code.
            mskcdFormatacao.Description = LeituraFormatacao(mskcdFormatacao.Text) 'cdFormatacao
            If mskcdFormatacao.Description = "" Then
                'cdFormatacao
                supSMsgBox("Formato não cadastrado!", vbInformation)
                Call supVoltaCampo(mskcdFormatacao)
                Exit Sub
            End If

            ' After a successful check the field is locked, which keeps the accepted code from
            ' being edited.
            mskcdFormatacao.Enabled = False    'cdFormatacao

        Catch obErro As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Switches the form into print mode. The Imprime button is enabled and Gera is disabled, the
    ''' file-generation frame is switched off, and filial, copies and the income-tax option are
    ''' reset.
    ''' </summary>
    Public Sub optProcessoi0_Click()

        '--------------------------------
        ' Seta inicio imprime comprovante
        '--------------------------------

        Try

            FraGera.Enabled = False
            txtNMArquivo.Enabled = False
            lblComum.Enabled = False
            optExtrato.Enabled = True
            optComprExtr.Enabled = True
            optComprovante.Enabled = True
            mskcdFormatacao.Enabled = False
            Fraclassificacao.Enabled = False
            FraTipoImpressao.Enabled = True
            optTipoImpressaoi0.Enabled = True
            optTipoImpressaoi1.Enabled = True
            sbbButtonBar.Buttons.Item("Imprime").Enabled = True
            sbbButtonBar.Buttons.Item("Gera").Enabled = False

            txtNMArquivo.Clear()

            chkTerceiros.Enabled = True

            chkFilial.Value = (1)
            chkFilial.Enabled = True

            mskcdFilial.Clear()
            mskcdFilial.Enabled = True

            'copias
            msknrVias.Text = ("1")
            ' Print mode always starts with one copy, and the copy count stays editable.
            msknrVias.Enabled = True

            'ir
            optIRCom.Value = (True)
            ' Exactly one income-tax option is selected on entry: optIRCom. All three stay
            ' enabled.
            optIRSem.Value = (False)
            optIRTodos.Value = (False)
            optIRCom.Enabled = True
            optIRSem.Enabled = True
            optIRTodos.Enabled = True

            'total de proventos
            chkRendimentos.Enabled = True

            'cadastro beneficiario
            chkBeneficiario.Enabled = True

            'valor de total de proventos
            If chkRendimentos.Value = 1 Then
                ' The amount box is enabled only when the rendimentos checkbox is already ticked.
                ' Otherwise its current enabled state is left as it was.
                txtvlRendimento.Enabled = True
            End If

            frmSelecao.Enabled = True
            frmTipoDocto.Enabled = True
            txtNMArquivo.Enabled = True

        Catch

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reapplies the core print-mode control state when the option loses focus. It does not touch
    ''' the copies, filial or income-tax settings.
    ''' </summary>
    Public Sub optProcessoi0_Leave()
        Try
            FraGera.Enabled = False
            txtNMArquivo.Enabled = False
            lblComum.Enabled = False
            optExtrato.Enabled = True
            optComprExtr.Enabled = True
            optComprovante.Enabled = True
            mskcdFormatacao.Enabled = False
            Fraclassificacao.Enabled = False

            sbbButtonBar.Buttons.Item("Imprime").Enabled = True
            sbbButtonBar.Buttons.Item("Gera").Enabled = False

            txtNMArquivo.Clear()

        Catch

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Switches the form into file-generation mode. Only the comprovante output option stays
    ''' selectable, the classification and formatting inputs open, and Gera replaces Imprime as the
    ''' active button.
    ''' </summary>
    Public Sub optProcessoi1_Click()

        '--------------------------------
        ' Seta inicio Gera Arquivo
        '--------------------------------

        Try

            ' Third-party output is cleared and locked in this mode.
            chkTerceiros.Value = (0)
            chkTerceiros.Enabled = False

            FraGera.Enabled = True
            txtNMArquivo.Enabled = True
            lblComum.Enabled = True
            optExtrato.Value = False
            optComprExtr.Value = False
            optComprovante.Value = True
            optExtrato.Enabled = False
            optComprExtr.Enabled = False
            optComprovante.Enabled = True
            mskcdFormatacao.Enabled = True

            Fraclassificacao.Enabled = True
            FraTipoImpressao.Enabled = True
            optTipoImpressaoi0.Enabled = True
            optTipoImpressaoi1.Enabled = True
            ' Only one of the two action buttons is active at a time. Here it is Gera.
            sbbButtonBar.Buttons.Item("Imprime").Enabled = False
            sbbButtonBar.Buttons.Item("Gera").Enabled = True

            chkFilial.Value = (1)
            chkFilial.Enabled = True
            mskcdFilial.Clear()
            mskcdFilial.Enabled = True

            'copias
            msknrVias.Text = ("1")
            msknrVias.Enabled = True

            'ir
            optIRCom.Value = (True)
            optIRSem.Value = (False)
            optIRTodos.Value = (False)
            optIRCom.Enabled = True
            optIRSem.Enabled = True
            optIRTodos.Enabled = True

            'total de proventos
            chkRendimentos.Enabled = True

            'cadastro beneficiario
            chkBeneficiario.Enabled = True

            'valor de total de proventos
            If chkRendimentos.Value = (1) Then
                txtvlRendimento.Enabled = True
            End If

            frmSelecao.Enabled = True
            frmTipoDocto.Enabled = True
            txtNMArquivo.Enabled = True

        Catch

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' On leaving the file-generation option, the mode state is reapplied and the classification
    ''' grid and formatting code are loaded from the first row of ComprovanteLaserInstalacao.
    ''' </summary>
    Public Sub optProcessoi1_Leave()

        '--------------------------------
        ' Seta inicio Gera Arquivo
        '--------------------------------

        Try

            FraGera.Enabled = True
            txtNMArquivo.Enabled = True
            lblComum.Enabled = True
            optExtrato.Value = False
            optComprExtr.Value = False
            optComprovante.Value = True
            optExtrato.Enabled = False
            optComprExtr.Enabled = False
            optComprovante.Enabled = True
            mskcdFormatacao.Enabled = True
            Fraclassificacao.Enabled = True

            sbbButtonBar.Buttons.Item("Imprime").Enabled = False
            sbbButtonBar.Buttons.Item("Gera").Enabled = True

            ' The first column of the two classification rows holds fixed captions. The second and
            ' third columns are filled from the installation row below.
            locClassificacao(1).campo1 = "Indicador Funcional"
            locClassificacao(2).campo1 = "Seleciona"

            ' If the recordset cannot be created, the handler resets the mouse pointer and exits,
            ' leaving the grid only partly set.
            If Not supCreateRecordset("select * from ComprovanteLaserInstalacao ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpPadrao, glbPlataforma) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' When there is no installation row, both order columns are cleared and the formatting
            ' code is left untouched.
            If Not glbSnapShot.EOF Then
                'cdFormatacao
                If glbSnapShot("cdFormatacao").Value > 0 Then
                    ' The installation code replaces the field text only when it is positive.
                    mskcdFormatacao.Text = glbSnapShot("cdFormatacao").Value
                End If

                locClassificacao(1).campo2 = glbSnapShot("nrOrdem1").Value

                locClassificacao(2).campo2 = glbSnapShot("nrOrdem2").Value

                If glbSnapShot("cdIndicador1").Value > 0 Then
                    ' The indicator column is built as code, a hyphen and the looked-up
                    ' description. For example, code 5 gives "5-" followed by its dsIndicador
                    ' text. Zero or negative codes leave the column unchanged.
                    locClassificacao(1).campo3 = (glbSnapShot("cdIndicador1").Value & "-") & BuscaDescricao("indicadorfuncional", CStr(glbSnapShot("cdIndicador1").Value), "cdIndicador", "dsIndicador", "")
                End If

            Else
                locClassificacao(1).campo2 = ""
                locClassificacao(2).campo2 = ""
            End If

            ' The shared glbSnapShot is closed here so that the next supCreateRecordset call can
            ' reuse it.
            Call glbSnapShot.Close()

            ' The description is read only for a positive code, so an empty field triggers no
            ' lookup.
            If Val(mskcdFormatacao.Text) > 0 Then    'cdFormatacao

                mskcdFormatacao.Description = LeituraFormatacao(mskcdFormatacao.Text) 'cdFormatacao

            End If

            ' The grid is refreshed so that the classification values assigned above are shown.
            trgDatas.Refresh(0)

        Catch

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Switches the form into the income-statement process. Filial, copies, formatting,
    ''' classification, the income-tax choice and the output options are locked. The comprovante
    ''' option and Gera are the only paths left active.
    ''' </summary>
    Public Sub optProcessoi2_Click()

        '---------------------------------------
        ' Seta inicio Comprovante Rendimentos
        '---------------------------------------

        Try
            'filial
            chkFilial.Value = (0)
            chkFilial.Enabled = False
            mskcdFilial.Clear()
            mskcdFilial.Enabled = False

            'copias
            msknrVias.Text = ("0")
            ' Copies are set to 0 and locked, since this process does not print.
            msknrVias.Enabled = False

            'formatacao
            mskcdFormatacao.Enabled = False

            'classificacao
            Fraclassificacao.Enabled = False


            'ir
            optIRCom.Value = False
            optIRSem.Value = False
            ' The income-tax filter is forced to optIRTodos and all three options are disabled, so
            ' no filtering choice is available.
            optIRTodos.Value = True
            optIRCom.Enabled = False
            optIRSem.Enabled = False
            optIRTodos.Enabled = False

            'total de proventos
            chkRendimentos.Enabled = False

            chkBeneficiario.Enabled = False

            'valor de total de proventos
            txtvlRendimento.Enabled = False


            'saida
            frmSelecao.Enabled = False

            'opções
            '1-Extrato resumido
            '2-Extrato detalhado

            optComprExtr.Value = False
            optComprovante.Value = True
            optExtrato.Value = False

            optComprExtr.Enabled = False
            optComprovante.Enabled = True
            optExtrato.Enabled = False

            'cadastro beneficiario
            txtNMArquivo.Clear()
            txtNMArquivo.Enabled = False
            frmTipoDocto.Enabled = False

            'Tipo de Impressão
            'Comprovante
            'marcado Normal
            FraTipoImpressao.Enabled = False                  'Frame tipo Impressão
            optTipoImpressaoi0.Enabled = False
            optTipoImpressaoi1.Enabled = False

            FraGera.Enabled = False
            txtNMArquivo.Enabled = False
            lblComum.Enabled = False

            chkTerceiros.Value = (0)
            chkTerceiros.Enabled = False

            optExtrato.Value = False
            optComprExtr.Enabled = False
            ' The comprovante option was enabled a few lines above and is disabled here. The later
            ' assignment is the one that holds.
            optComprovante.Enabled = False

            sbbButtonBar.Buttons.Item("Imprime").Enabled = False
            ' Gera stays enabled, so generation is the only action this mode allows.
            sbbButtonBar.Buttons.Item("Gera").Enabled = True

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reapplies the income-statement settings on leaving the option. It does not change the
    ''' enabled state of the income-tax options or the print-type options.
    ''' </summary>
    Public Sub optProcessoi2_Leave()
        Try
            'filial
            chkFilial.Value = (0)
            chkFilial.Enabled = False
            mskcdFilial.Clear()
            mskcdFilial.Enabled = False

            'copias
            msknrVias.Text = ("0")
            msknrVias.Enabled = False

            'formatacao
            mskcdFormatacao.Enabled = False

            'classificacao
            Fraclassificacao.Enabled = False


            'ir
            optIRCom.Value = False
            optIRSem.Value = False
            optIRTodos.Value = True

            'saida
            frmSelecao.Enabled = False

            'opções
            '1-Extrato resumido
            '2-Extrato detalhado
            optComprExtr.Value = False
            optComprovante.Value = True
            optExtrato.Enabled = False

            'cadastro beneficiario
            frmTipoDocto.Enabled = False

            'Tipo de Impressão
            'Comprovante
            'marcado Normal
            FraTipoImpressao.Enabled = False                  'Frame tipo Impressão

            'Arquivo
            FraGera.Enabled = False
            txtNMArquivo.Enabled = False
            lblComum.Enabled = False

            chkTerceiros.Value = (0)
            chkTerceiros.Enabled = False


            ' FraGera was disabled just above and is enabled again here, so it ends the handler
            ' enabled while txtNMArquivo and lblComum stay disabled.
            FraGera.Enabled = True
            lblComum.Enabled = False
            txtNMArquivo.Enabled = False
            optExtrato.Value = False
            optComprExtr.Enabled = False
            optComprovante.Enabled = False
            sbbButtonBar.Buttons.Item("Imprime").Enabled = False
            sbbButtonBar.Buttons.Item("Gera").Enabled = True

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


End Class
