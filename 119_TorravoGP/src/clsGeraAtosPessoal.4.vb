' Builds the XML file for the ordinary payroll of public agents and pensioners for one year and
' month, and returns True only when the file content was produced. BaixaLogica first decides
' whether the competence may be generated. A single query then feeds several passes over the same
' recordset: validation passes collect blocking critiques and stop the run if any fail, and a
' final pass inside a transaction writes the XML. In that pass a new identification block with
' gross, discount and net totals starts whenever CPF, registration or contract differs from the
' previous row, so each person's rows must arrive together. Every row can also add one pay-item
' element. The method writes into shared state (glfLayout, glfXml, Municipio, Entidade, Critica)
' that the rest of the class uses.
Imports System.Xml

Partial Friend Class clsGeraAtosPessoal
    Implements IDisposable

    ''' <summary>
    ''' Gera o arquivo da Folha Ordinária de Agente Público
    ''' </summary>
    Public Function mGeraArquivoFolhaOrdinariaAgentePublico(ByVal parExercicio As Short, ByVal parMes As Short, ByVal parCdEntidade As Integer) As Boolean

        Dim rst As VBLibrary.DAORecordset
        Dim sSQL As String = ""
        ' Filled by ExisteCompetenciaAtual or InsertBaixaLogica and used only to clear or create
        ' the competence control record.
        Dim lngFolhaId As Short

        ' Reused in turn for the gross, discount and net totals of the current person before each
        ' is written.
        Dim dRemuneracaoBruta As Double

        Dim vVerbas As String = ""
        Dim vTagVerba As String = ""
        Dim xmlCarroTag As XmlElement
        Dim xmlCarro3Tag As XmlElement
        Dim xmlPensionista As XmlElement
        Dim xmlValores As XmlElement
        Dim xmlVerbas As XmlElement
        Dim xmlTipoVerbaRemuneratoria As XmlElement

        Dim vTipoDeVerba As String = ""

        Dim bbemFolha As Boolean
        ' Progress template; {0} is replaced by the current row number on every notification.
        Dim stringLoopContador As String

        ' Key of the previous row. All three start at zero, so the first row with a nonzero key
        ' opens a block.
        Dim lngCPF As Double
        Dim lngMatricula As Integer
        Dim intContrato As Short

        Dim vEmpresaVerba As String = ""

        ' In-memory list used only to avoid reporting the same missing link or missing
        ' qualification more than once.
        Dim ContainerEmpresaVerba As SULibrary.clsContainer
        Dim stContainer As String = ""
        ' First day of the requested month. It is used for every competence check and every
        ' lookup.
        Dim dtCompetencia As Date = New Date(parExercicio, parMes, 1)

        Dim valorMensalFerias As Double

        ' Becomes True only when at least one identification block is written. It decides the
        ' final message and the return value.
        bbemFolha = False

        ' Starts True. Each validation below only sets it to False and keeps looping, so all
        ' critiques are collected in one run before the method exits.
        mGeraArquivoFolhaOrdinariaAgentePublico = True

        glfLayout = Critica.FOLHA_ORDINARIA_AGENTE_PUBLICO

        ContainerEmpresaVerba = New SULibrary.clsContainer

        ContainerEmpresaVerba.AddField("cdEmpresaVerba", SULibrary.enuContainerDataType.enuCON_STRING)

        On Error GoTo TrataErro

        'VERIFICA SE PODE GERAR O ARQUIVO
        If Not BaixaLogica.PodeGerarArquivo(dtCompetencia, BaixaLogica.FOLHA_ORDINARIA_AGENTE_PUBLICO, stContainer) Then
            mGeraArquivoFolhaOrdinariaAgentePublico = False

            bbemFolha = False
            Dim StCriticaImpeditva As String
            StCriticaImpeditva = stContainer
            Critica.AddCriticaImpeditiva(Critica.FOLHA_ORDINARIA_AGENTE_PUBLICO, StCriticaImpeditva)
        End If

        If Not mGeraArquivoFolhaOrdinariaAgentePublico Then
            Exit Function
        End If

        zzzNotifica("Selecionando dados para Folha Ordinária de Agente Público - Parte 1")

        ' One query supplies all passes. Each row is one pay item of one employee contract, with
        ' the person, job and pre-summed holiday and thirteenth-salary values repeated on it.
        sSQL = EmpresaAgrupada.BuscarSQLFolhaAgentePublico(parExercicio, parMes, Organograma, Nivel, BuscarTamanhoMascara())

        If Not SULibrary.modSUSQL.supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, rst) Then
            GoTo TrataErro
        End If

        ' Later passes rewind with MoveFirst, because every pass walks the same recordset.
        rst.MoveFirst()

        If Not rst.EOF Then

            ContainerEmpresaVerba.fields("cdEmpresaVerba").AsString = ""

            ' Clears the container so the duplicate check starts empty.
            ContainerEmpresaVerba.DeleteAll()

            ' AbsolutePosition is zero-based, so one is added. For example, the first of 250 rows
            ' shows "1 de 250".
            stringLoopContador = "Selecionando dados para Folha Ordinária de Agente Público - Parte 2" + Environment.NewLine + "{0}" + " de " + rst.RecordCount.ToString

            While Not rst.EOF

                zzzNotifica(String.Format(stringLoopContador, (rst.AbsolutePosition + 1).ToString()))

                ' A pay item with no CODIGO_TCE cannot be written. It is reported once per company
                ' and item pair, for example key "1-1155".
                If IsNullOrZero(rst!CODIGO_TCE.value) Then
                    If Not ContainerEmpresaVerba.Locate("cdEmpresaVerba", rst("cdEmpresa").value & "-" & rst("cdVerba").value) Then
                        ContainerEmpresaVerba.Insert()

                        ContainerEmpresaVerba.fields("cdEmpresaVerba").AsString = rst!cdEmpresa.value & "-" & rst!cdVerba.value

                        Critica.AddCriticaImpeditiva(0, "Empresa " & rst!cdEmpresa.value & " - Verba " & rst!cdVerba.value & " não possui vínculo ao TCE.")
                        mGeraArquivoFolhaOrdinariaAgentePublico = False

                    End If
                End If

                rst.MoveNext()

            End While


            ' Second pass: pensioners (situation 3) must have a qualification. The container is
            ' emptied and reused for this check.
            ContainerEmpresaVerba.fields("QualificaoPensionista").AsString = ""

            ContainerEmpresaVerba.DeleteAll()

            rst.MoveFirst()

            stringLoopContador = "Selecionando dados para Folha Ordinária de Agente Público - Parte 3" + Environment.NewLine + "{0}" + " de " + rst.RecordCount.ToString

            While Not rst.EOF
                zzzNotifica(String.Format(stringLoopContador, (rst.AbsolutePosition + 1).ToString()))
                If (rst("inSituacaoFuncional").value = 3 And IsNull(rst!QualificacaoPensionista.value)) Then
                    ' The key joins the contract number to the registration with no separator.
                    ' Company 1, registration 123, contract 2 gives "1-1232".
                    If Not ContainerEmpresaVerba.Locate("QualificaoPensionista", CStr((rst("cdEmpresa").value & "-" & rst("cdMatricula").value) & rst("sqContrato").value)) Then
                        ContainerEmpresaVerba.Insert()

                        ContainerEmpresaVerba.fields("QualificaoPensionista").AsString = CStr(rst!cdEmpresa.value & "-" & rst!cdMatricula.value & rst!sqContrato.value)

                        Critica.AddCriticaImpeditiva(0, "Empresa " & rst!cdEmpresa.value & " - Matrícula " & rst!cdMatricula.value & "-" & rst!sqContrato.value & " não possui Qualificação do Pensionista informada.")
                        mGeraArquivoFolhaOrdinariaAgentePublico = False

                    End If

                End If

                rst.MoveNext()

            End While

            rst.MoveFirst()

            ' Checks that each workplace assignment is tied to a government function for this
            ' layout. A failure only blocks generation; the critique itself is produced inside
            ' Critica.
            If Not Critica.ExisteLotacaoPorFuncaoDeGorverno(Critica.FOLHA_ORDINARIA_AGENTE_PUBLICO) Then
                mGeraArquivoFolhaOrdinariaAgentePublico = False
            End If

            ' Overtime checks apply only from the DATA_INICIO_TAGS_QUANTIDADES competence onward.
            ' A True result means blocking critiques were added.
            If CDate(CStr(CStr(parExercicio) & "-" & CStr(parMes) & "-" & CStr("01"))) >= CDate(DATA_INICIO_TAGS_QUANTIDADES) Then

                Dim vbExisteCriticasAControlarHoraExtra1500 As Boolean
                vbExisteCriticasAControlarHoraExtra1500 = Critica.GeararCriticasImpeditivaHoraExtra(Critica.FOLHA_ORDINARIA_AGENTE_PUBLICO, rst)

                If vbExisteCriticasAControlarHoraExtra1500 = True Then
                    mGeraArquivoFolhaOrdinariaAgentePublico = False
                End If
            End If
        End If

        ' Stops here if any validation above failed, before any XML or control record is written.
        If Not mGeraArquivoFolhaOrdinariaAgentePublico Then
            Exit Function
        End If

        ' From the same starting competence, fixed and variable movement critiques are also
        ' generated. These do not change the return value.
        If CDate(CStr(CStr(parExercicio) & "-" & CStr(parMes) & "-" & CStr("01"))) >= CDate(DATA_INICIO_TAGS_QUANTIDADES) Then
            Critica.GerarCritivasVerbaMovtFixo(Critica.FOLHA_ORDINARIA_AGENTE_PUBLICO, rst, dtCompetencia)
            Critica.GerarCritivasVerbaMovtVariavel(Critica.FOLHA_ORDINARIA_AGENTE_PUBLICO, rst, dtCompetencia)
        End If

        rst.MoveFirst()

        If Not rst.EOF Then
            ' The header and descriptor are created only when there is data, and the
            ' identification blocks below are attached to this root.
            xmlCarroTag = mGeraCabecalhoFolhaOrdinariaAgentePublico(parExercicio)

            mGeraDescritor(xmlCarroTag, "Folha Ordinária", parExercicio, parMes, "foap")

            ' The control record changes below and all row processing share one transaction. It is
            ' committed after the loop and rolled back in TrataErro.
            SULibrary.modSUSQL.supBeginTrans()

            ' When the competence already has a control record, its id comes back in lngFolhaId
            ' and its stored data is deleted, so a rerun replaces earlier results instead of
            ' adding to them.
            If Not BaixaLogica.ExisteCompetenciaAtual(dtCompetencia, BaixaLogica.FOLHA_ORDINARIA_AGENTE_PUBLICO, lngFolhaId) Then
                lngFolhaId = BaixaLogica.InsertBaixaLogica(dtCompetencia, False, BaixaLogica.FOLHA_ORDINARIA_AGENTE_PUBLICO, False)
            Else
                BaixaLogica.DeletaBaixaLogicaDados(lngFolhaId)
            End If

            stringLoopContador = "Gerando arquivo Folha Ordinária de Agente Público" + Environment.NewLine + "{0}" + " de " + rst.RecordCount.ToString

            rst.MoveFirst()

            While Not rst.EOF
                zzzNotifica(String.Format(stringLoopContador, (rst.AbsolutePosition + 1).ToString()))


                ' Holiday value for the month, copied into a local. A zero value later enables the
                ' "ferias + decimo desconto" terms in the totals.
                If (rst("VlMensalFerias").value = 0) Then
                    valorMensalFerias = 0
                Else
                    valorMensalFerias = rst("VlMensalFerias").value

                End If

                ' A change in any part of the CPF, registration and contract key starts a new
                ' person block. The totals are computed once per block, from the first row of that
                ' key.
                If lngCPF <> rst("nrCPF").value Or lngMatricula <> rst("cdMatricula").value Or intContrato <> rst("sqContrato").value Then
                    bbemFolha = True
                    ' Situations below 3 are written as a public agent. Every other situation is
                    ' written as a pensioner, with a different tag set and ordering.
                    If rst("inSituacaoFuncional").value < 3 Then

                        xmlPensionista = glfXml.CriaElemento("foap:IdentificacaoAgentePublico", Nothing, xmlCarroTag)


                        xmlCarro3Tag = glfXml.CriaElemento("ap:CPF", Nothing, xmlPensionista)
                        glfXml.CriaAtributo(xmlCarro3Tag, "Tipo", "02")

                        ' The CPF is zero-padded to 11 digits; for example, 1234567890 becomes
                        ' 01234567890.
                        glfXml.CriaElemento("gen:Numero", VBLibrary.VB6Methods.Format6(CStr(rst("nrCPF").value & ""), "00000000000", 0, 0), xmlCarro3Tag)
                        glfXml.CriaElemento("ap:Nome", CStr(rst("nmPessoa").value), xmlPensionista)

                        glfXml.CriaElemento("ap:MunicipioLotacao", Municipio, xmlPensionista)

                        glfXml.CriaElemento("ap:EntidadeLotacao", CStr(Entidade), xmlPensionista)

                        glfXml.CriaElemento("ap:CargoPolitico", CStr(rst("CargoPolitico").value), xmlPensionista)

                        glfXml.CriaElemento("ap:FuncaoGoverno", VBLibrary.VB6Methods.Format6(rst("funcaoGoverno").value, "00", 0, 0), xmlPensionista)

                        ' Job type 4 is written as 1 and every other job type as 2.
                        glfXml.CriaElemento("ap:Estagiario", If(rst("tpCargo").value = 4, 1, 2), xmlPensionista)

                        glfXml.CriaElemento("ap:CodigoCargo", CStr(rst("cdCargo").value), xmlPensionista)

                        glfXml.CriaElemento("ap:Situacao", EmpresaAgrupada.BuscaSituacaoFuncionario((rst("cdEmpresa").value), (rst("cdMatricula").value), (rst("sqContrato").value), dtCompetencia), xmlPensionista)
                        glfXml.CriaElemento("ap:RegimeJuridico", CStr((rst("RegimeJuridico").value)), xmlPensionista)
                        ' A null authorization is written as 2. The process number is added only
                        ' when the stored value is 1.
                        glfXml.CriaElemento("ap:PossuiAutorizRecebAcimaTeto", If(IsNull(rst!IN_AUTORIZA_ACIMA_TETO.value) = True, 2, rst!IN_AUTORIZA_ACIMA_TETO.value), xmlPensionista)

                        If rst!IN_AUTORIZA_ACIMA_TETO.value = 1 Then
                            glfXml.CriaElemento("ap:NumeroProcessoJudicial", CStr(rst!NR_PROCESSO_TETO.value), xmlPensionista)
                        End If

                        xmlValores = glfXml.CriaElemento("foap:Valores", Nothing, xmlPensionista)
                    Else
                        xmlPensionista = glfXml.CriaElemento("foap:IdentificacaoPensionista", Nothing, xmlCarroTag)

                        glfXml.CriaElemento("ap:Nome", CStr(rst("nmPessoa").value), xmlPensionista)

                        glfXml.CriaElemento("ap:DataNascimento", VBLibrary.VB6Methods.Format6(rst("DtNascimento").value, "yyyy-mm-dd", 0, 0), xmlPensionista)

                        xmlCarro3Tag = glfXml.CriaElemento("ap:CPF", Nothing, xmlPensionista)
                        glfXml.CriaAtributo(xmlCarro3Tag, "Tipo", "02")

                        glfXml.CriaElemento("gen:Numero", VBLibrary.VB6Methods.Format6(CStr(rst("nrCPF").value & ""), "00000000000", 0, 0), xmlCarro3Tag)

                        glfXml.CriaElemento("ap:QualificacaoPensionista", zzzTiraEnter(rst("QualificacaoPensionista").value), xmlPensionista)

                        ' Only qualification 6 carries free text: the retirement note, or a single
                        ' space when the note is null. Every other qualification also gets a
                        ' single space.
                        glfXml.CriaElemento("ap:OutraQualificacaoPensionista", If(rst("QualificacaoPensionista").value = 6, If(IsNull(rst!OBS_Aposentadoria.value) = True, " ", zzzTiraEnter(rst!OBS_Aposentadoria.value)), " "), xmlPensionista)

                        glfXml.CriaElemento("ap:MunicipioLotacaoAgentePublico", Municipio, xmlPensionista)

                        glfXml.CriaElemento("ap:EntidadeLotacaoAgentePublico", CStr(Entidade), xmlPensionista)

                        xmlValores = glfXml.CriaElemento("foap:Valores", Nothing, xmlPensionista)
                    End If

                    ' Builds the calculation-type filter for BuscaValorFolha. tpCalculo 1 gives
                    ' "6,5, 1" and any other value gives "6,5, 9". When a thirteenth-salary amount
                    ' or discount exists, the filter narrows to "9" alone.
                    vTipoDeVerba = "6,5, "

                    If rst("tpCalculo").value = 1 Then
                        vTipoDeVerba = vTipoDeVerba & "1"
                    Else
                        vTipoDeVerba = vTipoDeVerba & "9"

                        If rst("Vl1245Decimo").value > 0 Or rst("vlVerbaLiqDecimo_Desconto").value > 0 Then
                            vTipoDeVerba = "9"
                        End If

                    End If

                    ' Gross total: the sum of items 1155 and 1157 for the chosen calculation types
                    ' and this habilitation.
                    vVerbas = "1155, 1157"

                    dRemuneracaoBruta = EmpresaAgrupada.BuscaValorFolha(rst("cdEmpresa").value, rst("cdMatricula").value, rst("sqContrato").value, parExercicio, parMes, vTipoDeVerba, vVerbas, rst("sqHabilitacao").value)

                    glfXml.CriaElemento("foap:totalGeralDaRemuneracaoBruta", zzzFormataValor(dRemuneracaoBruta), xmlValores)

                    vVerbas = "1156"

                    ' Discount total starts as item 1156 and is then reduced by the amounts pulled
                    ' out of it below: holidays, Vl1381 (null counts as 0) and, when there is no
                    ' monthly holiday value, the holiday and thirteenth discounts.
                    dRemuneracaoBruta = EmpresaAgrupada.BuscaValorFolha(rst("cdEmpresa").value, rst("cdMatricula").value, rst("sqContrato").value, parExercicio, parMes, vTipoDeVerba, vVerbas, rst("sqHabilitacao").value)

                    If vTipoDeVerba = "9" And rst("Vl1245Decimo").value > 0 Then
                        ' Example: discounts 1000, holidays 200, Vl1381 null. The result is 1000 -
                        ' 200 - 0 - 0 = 800, because the last term applies only when holidays are
                        ' zero.
                        dRemuneracaoBruta = dRemuneracaoBruta - valorMensalFerias - If(IsNull(rst("Vl1381").value), 0, rst("Vl1381").value) - If(valorMensalFerias = 0, rst!vlVerbaLiqFerias_Desconto.value + rst!vlVerbaLiqDecimo_Desconto.value, 0)
                    Else

                        If rst("tpCalculo").value = 1 Then

                            ' When both tem1134 and tem1136 are present, Vl1245Decimo is not
                            ' subtracted. Otherwise it is subtracted as well.
                            If IsNull(rst("tem1134").value) = False And IsNull(rst("tem1136").value) = False Then

                                dRemuneracaoBruta = dRemuneracaoBruta - valorMensalFerias - If(IsNull(rst("Vl1381").value), 0, rst("Vl1381").value) - If(valorMensalFerias = 0, rst!vlVerbaLiqFerias_Desconto.value + rst!vlVerbaLiqDecimo_Desconto.value, 0)
                            Else
                                dRemuneracaoBruta = dRemuneracaoBruta - valorMensalFerias - rst("Vl1245Decimo").value - If(IsNull(rst("Vl1381").value), 0, rst("Vl1381").value) - If(valorMensalFerias = 0, rst!vlVerbaLiqFerias_Desconto.value + rst!vlVerbaLiqDecimo_Desconto.value, 0)
                            End If

                        End If
                        If rst("tpCalculo").value = 9 Then

                            dRemuneracaoBruta = dRemuneracaoBruta - valorMensalFerias - rst("Vl1245Decimo").value - If(IsNull(rst("Vl1381").value), 0, rst("Vl1381").value) - If(valorMensalFerias = 0, rst!vlVerbaLiqFerias_Desconto.value + rst!vlVerbaLiqDecimo_Desconto.value, 0)

                            ' A type-9 calculation with both a thirteenth discount and holidays
                            ' gets a further subtraction of the thirteenth discount when the two
                            ' discounts together differ from the holiday value.
                            If rst!vlVerbaLiqDecimo_Desconto.value > 0 And valorMensalFerias > 0 And ((rst!vlVerbaLiqFerias_Desconto.value + rst!vlVerbaLiqDecimo_Desconto.value) - valorMensalFerias) <> 0 Then
                                dRemuneracaoBruta = dRemuneracaoBruta - rst!vlVerbaLiqDecimo_Desconto.value
                            End If

                        End If


                    End If

                    glfXml.CriaElemento("foap:totalGeralDeDescontos", zzzFormataValor(dRemuneracaoBruta), xmlValores)

                    ' Net total starts from item 1013 and adds back the same kinds of amounts
                    ' taken out of the discounts.
                    vVerbas = "1013"

                    dRemuneracaoBruta = EmpresaAgrupada.BuscaValorFolha(rst("cdEmpresa").value, rst("cdMatricula").value, rst("sqContrato").value, parExercicio, parMes, vTipoDeVerba, vVerbas, rst("sqHabilitacao").value)


                    If rst("tpCalculo").value = 1 Then

                        'CASO TENHA FÉRIAS E NORMAL, NÃO SOMAR
                        If IsNull(rst("tem1134").value) = False And IsNull(rst("tem1136").value) = False Then
                            ' Example with both tem1134 and tem1136 present: net 3000 + holidays
                            ' 200 + Vl1381 50 + 0 = 3250, with no thirteenth-salary value added.
                            dRemuneracaoBruta += valorMensalFerias + If(IsNull(rst("Vl1381").value), 0, rst("Vl1381").value) + If(valorMensalFerias = 0, rst("vlVerbaLiqFerias_Desconto").value, 0)
                        Else
                            dRemuneracaoBruta += valorMensalFerias + rst("Vl1245Decimo").value + If(IsNull(rst("Vl1381").value), 0, rst("Vl1381").value) + If(valorMensalFerias = 0, rst("vlVerbaLiqFerias_Desconto").value, 0)
                        End If
                    Else

                        ' Outside tpCalculo 1, the thirteenth discount is added only when it is
                        ' positive.
                        If rst("vlVerbaLiqDecimo_Desconto").value > 0 Then
                            dRemuneracaoBruta += valorMensalFerias + rst("vlVerbaLiqDecimo_Desconto").value + If(IsNull(rst("Vl1381").value), 0, rst("Vl1381").value) + If(valorMensalFerias = 0, rst("vlVerbaLiqFerias_Desconto").value, 0)

                            If rst("vlVerbaLiqDecimo_Desconto").value > 0 And valorMensalFerias > 0 And ((rst!vlVerbaLiqFerias_Desconto.value + rst!vlVerbaLiqFerias_Desconto.value) - valorMensalFerias) = 0 Then
                                dRemuneracaoBruta = dRemuneracaoBruta - rst("vlVerbaLiqFerias_Desconto").value
                            End If
                        Else
                            dRemuneracaoBruta += valorMensalFerias + If(IsNull(rst("Vl1381").value), 0, rst("Vl1381").value) + If(valorMensalFerias = 0, rst("vlVerbaLiqFerias_Desconto").value, 0)
                        End If
                    End If


                    glfXml.CriaElemento("foap:totalGeralDaRemuneracaoLiquida", zzzFormataValor(dRemuneracaoBruta), xmlValores)

                End If

                ' A row gets its own Verbas element only when MesmaVerbaDestinoLiqFerias is "N"
                ' and its item is neither the destination of 1381 nor the thirteenth-liquid item.
                ' Every other row only contributes to the totals above.
                If rst("MesmaVerbaDestinoLiqFerias").value = "N" And rst("cdVerba").value <> If(IsNull(rst("cdVerbaDestino1381").value), 0, rst("cdVerbaDestino1381").value) And rst("cdVerba").value <> rst("cdVerbaLiqDecimo").value Then
                    vTagVerba = ""

                    ' Verbas is attached to the most recent Valores. A row with an unchanged key
                    ' therefore lands under the block opened by an earlier row.
                    xmlVerbas = glfXml.CriaElemento("foap:Verbas", Nothing, xmlValores)
                    glfXml.CriaElemento("foap:MunicipioVerbaRemuneratoria", Municipio, xmlVerbas)
                    glfXml.CriaElemento("foap:EntidadeVerbaRemuneratoria", CStr(Entidade), xmlVerbas)

                    vEmpresaVerba = ConcatenaEmpresaVerba(rst("cdEmpresa").value, rst("cdVerba").value)

                    vTagVerba = rst("TpCategoria").value

                    ' se for negativo inverte o tipo de verba para proventos ou desconto para a mesma verba
                    If rst("vlMensal").value < 0 Then
                        If vTagVerba = "D" Then
                            vTagVerba = "P"
                        Else
                            vTagVerba = "D"
                        End If
                    End If


                    glfXml.CriaElemento("foap:CodigoVerbaRemuneratoria", vEmpresaVerba, xmlVerbas)

                    glfXml.CriaElemento("foap:Valor", zzzFormataValor(VBLibrary.VB6Methods.Abs6(rst("vlMensal").Value)), xmlVerbas)

                    glfXml.CriaElemento("foap:Natureza", 2, xmlVerbas)

                    ' P or V gives Especie 2, and an original "D" category gives Especie 1. A "P"
                    ' item flipped to "D" matches neither branch and gets no Especie element.
                    If vTagVerba = "P" Or vTagVerba = "V" Then
                        glfXml.CriaElemento("foap:Especie", 2, xmlVerbas)
                    ElseIf rst("TpCategoria").value = "D" Then
                        glfXml.CriaElemento("foap:Especie", 1, xmlVerbas)
                    End If

                    xmlTipoVerbaRemuneratoria = glfXml.CriaElemento("foap:TipoVerbaRemuneratoria", Nothing, xmlVerbas)

                    glfXml.CriaElemento("foap:CodigoTipoVerbaRemuneratoria", rst("CODIGO_TCE").value, xmlTipoVerbaRemuneratoria)

                    ' Carries the contract, TCE code, item, reference month, competence month
                    ' (both as yyyyMM) and the complement text for PreencheComplemento.
                    Dim ent As New EntidadeFolhaAgentePublico(rst("CDMATRICULA").value, rst("SQCONTRATO").value, rst("CODIGO_TCE").value, rst("cdVerba").value, CStr(Format(CDate(glbDtRef), "yyyyMM")), CStr(Format(CDate(CStr(CStr(parExercicio) & "-" & CStr(parMes) & "-01")), "yyyyMM")), (rst("vlComplemento").value))
                    If CDate(CStr(CStr(parExercicio) & "-" & CStr(parMes) & "-" & CStr("01"))) >= CDate(DATA_INICIO_TAGS_QUANTIDADES) Then

                        ' From the tag start competence, some TCE codes also receive a quantity.
                        ' Decimal commas in the quantity are replaced by dots.
                        Select Case rst("CODIGO_TCE").value

                            Case 107
                                PreencheComplemento(ent, "foap:QuantidadeHorasExtras", (Replace(rst!QtMensal.value, ",", ".")), xmlVerbas, True)

                            Case 123
                                PreencheComplemento(ent, "foap:QuantidadeDiasFerias", (Replace(rst!vlAuxiliar.value, ",", ".")), xmlVerbas, True)
                            Case 124
                                Dim readNumbers As String = ""
                                Dim auxVlComplemento As String = (rst("vlComplemento").value)
                                ' Joining the characters with an empty separator keeps only the
                                ' digits, so "12 dias" gives "12". A result with no digits is
                                ' written as 0.
                                Dim qtMensalAuxilar2 As String = String.Join(readNumbers, auxVlComplemento.Where(Function(c) [Char].IsDigit(c))).Trim
                                qtMensalAuxilar2 = If(String.IsNullOrWhiteSpace(qtMensalAuxilar2), 0, qtMensalAuxilar2)
                                PreencheComplemento(ent, "foap:QuantidadeDiasLicencaPremio", qtMensalAuxilar2, xmlVerbas, True)
                        End Select

                    End If
                End If

                ' The current key is stored after all processing so that the next row can be
                ' compared against it.
                lngCPF = rst("nrCPF").value
                lngMatricula = rst("cdMatricula").value
                intContrato = rst("sqContrato").value

                rst.MoveNext()

            End While
            ' Reached only after every row was written without an error, so the deletion or
            ' insertion of the control record becomes permanent together with the loop's work.
            SULibrary.modSUSQL.supCommitTrans()
        End If

        ' "Success" is also reported through AddCriticaImpeditiva, as the message channel. A run
        ' that passed validation but wrote no person block returns False.
        If bbemFolha Then
            Critica.AddCriticaImpeditiva(Critica.FOLHA_ORDINARIA_AGENTE_PUBLICO, "Arquivo gerado com sucesso na pasta " & Diretorio)
            mGeraArquivoFolhaOrdinariaAgentePublico = True

        Else
            Critica.AddCriticaImpeditiva(Critica.FOLHA_ORDINARIA_AGENTE_PUBLICO, "Não houve movimentação no período.")
            mGeraArquivoFolhaOrdinariaAgentePublico = False

        End If

        rst.Close()


        Exit Function

' Any error after On Error undoes the open transaction and shows the error text.
TrataErro:
        SULibrary.modSUSQL.supRollback()
        VBLibrary.VB6Methods.MsgBox6(Err.Description, MsgBoxStyle.OkOnly, Nothing)
        ' Resume returns to the statement that raised the error.
        Resume

    End Function

End Class
