' Builds the Pessoal.xml file from the payroll database, with one ElemPessoal record per employee
' for each month of the selected range that has payroll values. FunGeraPessoal runs the criticism
' report, picks the source table (Funcionario or a temporary work copy), and queries the employees
' into snpFuncionario. It then walks each employee month by month, advancing the shared glbDtRef.
' Helper routines fill the shared glf* totals and counters that the XML fields are read from. The
' UI stays responsive through DoEvents so the cancel button can set glfCancela. The file is saved
' only when the run was not cancelled.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports SULibrary
Imports System.Xml

Partial Public Class clrGeraArquivoTCERO
   Inherits SUControlador

   ''' <summary>
   ''' In desktop mode this text is overwritten with the chosen folder plus \Pessoal.xml; its text
   ''' is always the path passed to SalvaDocumento.
   ''' </summary>
   Public WithEvents mskNomeArquivoPessaolXML As SUControls.ISUTextBox
   Public WithEvents mskPeriodo As SUControls.ISUMask
   ''' <summary>
   ''' Its text is reformatted to four digits for every record, so entity 12 is written as 0012.
   ''' </summary>
   Public WithEvents mskCdEntidade As SUControls.ISUMask
   ''' <summary>
   ''' Shown while the loop runs so the user can cancel; hidden again on both the saved and the
   ''' cancelled exits.
   ''' </summary>
   Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton
   ''' <summary>
   ''' Its Path supplies the output folder only when supAmbienteDesktop is true.
   ''' </summary>
   Public WithEvents Dir1 As SUControls.SUDirListBox
   ''' <summary>
   ''' Progress notice; every show and hide in the reachable paths is guarded by supAmbienteDesktop.
   ''' </summary>
   Public WithEvents pnlAviso As SUControls.SUSSPanel

   ''' <summary>
   ''' Iterates employees and, for each one, the months from glbDtRef through
   ''' dadosSelecaoFuncionario.dtAte. It writes an element only when BuscaValorFicha finds at least
   ''' one non-zero total. Leaves glbDtRef set to dtDe after the loop.
   ''' </summary>
   Public Sub FunGeraPessoal()
       Dim intNivelLotacao As Short
       ' Holds either the literal Funcionario or a generated work-table name; later steps compare
       ' against that literal to decide whether to rewrite the SQL and drop the table.
       Dim strNomeTabelaTemp As Object
       Dim dtAux As Date
       Dim objXML As clsXML
       Dim XMLDocPrincipal As XmlElement, XMLDocSecundario As XmlElement
       Dim strSQL As String
       Dim indiceIDsParaGrauSocial As String
       Dim snpConjugeEsocial As DAORecordset
       Dim ShCdOrganograma As Short
       Dim unidOrca As String

       unidOrca = ""
       ' A False result aborts before any UI state is changed, so nothing needs restoring here.
       If RelatorioCriticas_Pessoal() = False Then
           Exit Sub
       End If

       If supAmbienteDesktop Then
           mskNomeArquivoPessaolXML.Text = Dir1.Path & "\Pessoal.xml"
       End If

       'Verifica o nivel da empresa 
       If dadosSelecaoFuncionario.cdOrganograma = 0 Then
           dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
       End If
       glfMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

       ' Takes the larger of the two levels, e.g. totalization level 3 and page-break level 2 give
       ' 3.
       intNivelLotacao = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
       glfTamanhoMascara = 0
       ' When both levels are zero the mask length stays 0 and Monta_Lotacao is not called.
       If intNivelLotacao > 0 Then
           glfTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, intNivelLotacao))
       End If


       strNomeTabelaTemp = "Funcionario"

       ' Or evaluates all three conditions. A work table is needed when the end month differs from
       ' glbDtRef's month, or when cession or function selection is requested.
       If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
           ' Builds the work table name from the six-digit formatting of the Timer6 value.
           strNomeTabelaTemp = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
           Call subTabWorkFuncionarioCriacao(strNomeTabelaTemp, dadosSelecaoFuncionario, False, False, False)
       End If

       If dadosSelecaoFuncionario.cdOrganograma = 0 Then
           dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
       End If
       glfMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)


       'Monta a Selecao
       strSQL = "SELECT "
       strSQL = strSQL & "  Funcionario.cdMatricula,            "
       strSQL = strSQL & "  Funcionario.Sqcontrato,             "
       strSQL = strSQL & "  Funcionario.cdPessoa,               "
       strSQL = strSQL & "  Funcionario.cdVinculoEmpregaticio,  "
       strSQL = strSQL & "  Funcionario.cdFuncaoCargo,          "
       strSQL = strSQL & "  Funcionario.cdCargo,                "
       strSQL = strSQL & "  Funcionario.nrNivelCargo,           "
       strSQL = strSQL & "  Funcionario.dtAdmissao,             "
       strSQL = strSQL & "  Funcionario.inSituacaoFuncional,    "
       strSQL = strSQL & "  Funcionario.cdlocal,                "
       strSQL = strSQL & "  Funcionario.dtAposentadoria,        "
       strSQL = strSQL & "  Funcionario.dtRescisao,        "
       strSQL = strSQL & "  Pessoa.NMFuncionario, Pessoa.NrCPF,Pessoa.NrPis, Cargo.DsCargo, Cargo.nrLeiCargo,        "
       strSQL = strSQL & " TipoCargo.inComissionado AS FKINCOMISSIONADO, VinculoEmpregaticio.tpRegimeContrato AS FKREGIMECONTRATO, PELDEVEXSituacaoContrato.CdSituacaoTC AS FKSITUACAOCONTRATO, "
       ' FKHORASMES takes the largest qtIntegral of verba 2200 at the employee's latest competence
       ' that has a tpCalculo 9 entry for that verba.
       strSQL = strSQL & " (SELECT MAX(qtIntegral) FROM FichaFinanceira WHERE cdVerba = 2200 AND cdMatricula = Funcionario.CdMatricula AND dtCompetencia = (SELECT MAX(dtCompetencia) FROM FichaFinanceira WHERE cdMatricula=Funcionario.CdMatricula and tpCalculo=9 AND cdVerba=2200)) AS FKHORASMES, "
       strSQL = strSQL & " PELDEVEXCargoRegimeJuridico.CdGrauInstrucaoTC AS FKNIVELTC "
       strSQL = strSQL & " FROM Funcionario LEFT JOIN VinculoEmpregaticio ON Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio"
       strSQL = strSQL & " LEFT JOIN PELDEVEXSituacaoContrato ON Funcionario.cdSituacaoContrato = PELDEVEXSituacaoContrato.CdSituacaoGP "
       strSQL = strSQL & ", Pessoa, Cargo LEFT JOIN TipoCargo ON Cargo.TpCargo = TipoCargo.cdTipoCargo "
       strSQL = strSQL & " LEFT JOIN PELDEVEXCargoRegimeJuridico ON PELDEVEXCargoRegimeJuridico.CdCargo = Cargo.CdCargo "
       strSQL = strSQL & " Where Funcionario.CdPessoa = Pessoa.CdPessoa and Funcionario.CdCargo = Cargo.CdCargo "
       ' Keeps active employees and those dismissed on or after 1 January of the year given by
       ' glfDtMovimento. glfDtMovimento is placed directly after 01/01/ inside the #...# date
       ' literal.
       strSQL = strSQL & String.Format(" and (dtRescisao is null or dtRescisao >= #01/01/{0}#) ", glfDtMovimento)
       ' Appends the user's selection filters against whichever table name is in use.
       strSQL = strSQL & funSQLSelecao(strNomeTabelaTemp, dadosSelecaoFuncionario)
       strSQL = strSQL & " order by Pessoa.NMFuncionario, Funcionario.dtAdmissao "
       ' When a work table was created, every Funcionario reference in the finished SQL is
       ' rewritten to point at it.
       If strNomeTabelaTemp <> "Funcionario" Then
           strSQL = subTabWorkFuncionarioSubstituicao(strNomeTabelaTemp, strSQL)
       End If

       If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_FORWARD_ONLY, glbPlataforma, snpFuncionario) Then
           Exit Sub
       End If

       ' An empty result shows a warning and returns before the button bar is disabled.
       If snpFuncionario.EOF Then
           Call supSMsgBox("Não Existem Dados para Geração do Pessoal.xml", 48)
           VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
           Exit Sub
       End If

       dtAux = RetornaUltimoDiaMes(VB6Methods.CDate6("01/" & mskPeriodo.FormattedText))
       dtAux = VB6Methods.CDate6("01/01/" & Year(dtAux))

       Dim cdEntidade As String
       cdEntidade = mskCdEntidade.Text
       ' One clsXML instance builds the whole document in memory; nothing is written to disk until
       ' the loop ends without cancellation.
       objXML = New clsXML
       If supAmbienteDesktop() Then
           pnlAviso.Caption = "Aguarde...Gerando Arquivo Pessoal.xml"
       End If
       ' Disables the button bar and shows the cancel button before the loop; both end branches
       ' below undo this.
       Call HabilitaBarraBotoes(False)
       If supAmbienteDesktop() Then
           pnlAviso.Visible = True
       End If
       cmdCancelaProcesso.Visible = True
       glfCancela = False
       ' Lets the form repaint the notice and cancel button before the long loop starts.
       VB6Methods.DoEvents6()

       VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


       objXML.CriaDocumento()
       objXML.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""UTF-8"" standalone=""yes""")
       ' The root element is kept in XMLDocSecundario so each ElemPessoal is attached to the root,
       ' while XMLDocPrincipal moves from child to child.
       XMLDocPrincipal = objXML.CriaElemento("Pessoal", Nothing, Nothing)
       XMLDocSecundario = XMLDocPrincipal
       indiceIDsParaGrauSocial = RetornaIDsGrausDependenciaParaConjuge()

       ' And evaluates both sides. The DoEvents inside lets a click on the cancel button set
       ' glfCancela, which stops the loop at the next employee.
       Do While Not snpFuncionario.EOF And Not glfCancela
           VB6Methods.DoEvents6()
           ' DateDiff counts months from glbDtRef to dtAte. With glbDtRef in March and dtAte in
           ' May it yields 2, 1, then 0, so March, April and May are processed and June ends the
           ' loop.
           Do While VB6VariantMethods.DateDiff6("m", VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0), VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= 0

               ' The totals are cleared first so a month without ficha data cannot inherit values
               ' from the previous month or employee.
               glfValorBruto = 0
               glfValorDescontos = 0
               glfValorLiquido = 0
               glfValorProventos = 0
               glfValorVantagens = 0
               glfTemValorQualquer = 0
               ' Fills the shared glfValor* totals for this contract and the month and year of
               ' glbDtRef.
               Call BuscaValorFicha(snpFuncionario("cdMatricula").Value,
                                            snpFuncionario("Sqcontrato").Value,
                                            Month(glbDtRef),
                                            Year(glbDtRef))


               ' Months where every total is zero produce no ElemPessoal at all.
               If (glfValorBruto <> 0 Or glfValorDescontos <> 0 Or glfValorLiquido <> 0 Or
                       glfValorProventos <> 0 Or glfValorVantagens <> 0 Or glfTemValorQualquer <> 0) Then

                   XMLDocPrincipal = objXML.CriaElemento("ElemPessoal", Nothing, XMLDocSecundario)

                   ' The first child is attached to the new ElemPessoal itself. Each later call
                   ' passes XMLDocPrincipal.ParentNode, the ElemPessoal holding the last child, so
                   ' all fields become siblings in call order.
                   XMLDocPrincipal = objXML.CriaElemento("pesCodigoEntidade", VB6Methods.Format6(mskCdEntidade.Text, "0000", 0, 0), XMLDocPrincipal)

                   ' Always day 01 of the current month; a glbDtRef in March gives yyyy-03-01.
                   XMLDocPrincipal = objXML.CriaElemento("pesMesAnoMovimento", VB6Methods.Format6(glbDtRef, "yyyy", 0, 0) & "-" & VB6Methods.Format6(glbDtRef, "mm", 0, 0) & "-01", XMLDocPrincipal.ParentNode)

                   XMLDocPrincipal = objXML.CriaElemento("pesNome", BuscaDescricao("PESSOA", snpFuncionario("cdPessoa").Value, "cdPESSOA", "nmPessoa", ""), XMLDocPrincipal.ParentNode)

                   XMLDocPrincipal = objXML.CriaElemento("pesCpf", VB6Methods.Format6(snpFuncionario("nrCPF").Value, "00000000000", 0, 0), XMLDocPrincipal.ParentNode)

                   ' Matricula and contract sequence are concatenated before padding, e.g. 1234
                   ' and 1 give 12341, written as 0000012341.
                   XMLDocPrincipal = objXML.CriaElemento("pesMatricula", VB6Methods.Format6(snpFuncionario("cdMatricula").Value & snpFuncionario("Sqcontrato").Value, "0000000000", 0, 0), XMLDocPrincipal.ParentNode)

                   ' The function name is written unless the first Buscavinculo code is 9 and the
                   ' second is not 3; in that case the field is empty.
                   If (Buscavinculo(snpFuncionario("CdVinculoEmpregaticio").Value, 1) <> 9 Or Buscavinculo(snpFuncionario("CdVinculoEmpregaticio").Value, 2) = 3) Then

                       ' A null, zero or single-space cdFuncaoCargo falls back to the cargo name;
                       ' otherwise the cargo and function pair is looked up.
                       If (IsNullOrZero(snpFuncionario("cdFuncaoCargo").Value) Or snpFuncionario("cdFuncaoCargo").Value = " ") Then

                           XMLDocPrincipal = objXML.CriaElemento("pesFuncao", BuscaDescricao("CARGO", snpFuncionario("CdCargo").Value, "cdCargo", "nmcargo", ""), XMLDocPrincipal.ParentNode)
                       Else
                           XMLDocPrincipal = objXML.CriaElemento("pesFuncao", BuscaFuncaoCargo(snpFuncionario("CdCargo").Value, snpFuncionario("cdFuncaoCargo").Value), XMLDocPrincipal.ParentNode)
                       End If
                   Else
                       XMLDocPrincipal = objXML.CriaElemento("pesFuncao", "", XMLDocPrincipal.ParentNode)

                   End If

                   XMLDocPrincipal = objXML.CriaElemento("pesNivelReferencia", VB6Methods.Format6(snpFuncionario("nrNivelCargo").Value, "0000", 0, 0), XMLDocPrincipal.ParentNode)

                   XMLDocPrincipal = objXML.CriaElemento("pesDataAdmissao", VB6Methods.Format6(snpFuncionario("dtAdmissao").Value, "YYYY-MM-DD", 0, 0), XMLDocPrincipal.ParentNode)

                   ' Gross pay is proventos plus vantagens as left by BuscaValorFicha.
                   XMLDocPrincipal = objXML.CriaElemento("pesProventoBruto", GetValorMoeda(CDbl(glfValorProventos) + CDbl(glfValorVantagens)), XMLDocPrincipal.ParentNode)

                   XMLDocPrincipal = objXML.CriaElemento("pesDescontos", GetValorMoeda(CDbl(glfValorDescontos)), XMLDocPrincipal.ParentNode)

                   XMLDocPrincipal = objXML.CriaElemento("pesProventoLiquido", GetValorMoeda(CDbl(glfValorLiquido)), XMLDocPrincipal.ParentNode)


                   ' A zero situation code falls back to inSituacaoFuncional: 1 becomes 01,
                   ' anything else 02.
                   If funBuscaSituacao(snpFuncionario("cdMatricula").Value,
                                       snpFuncionario("Sqcontrato").Value,
                                           Month(glbDtRef),
                                           Year(glbDtRef)) = 0 Then
                       If snpFuncionario("inSituacaoFuncional").Value = 1 Then

                           XMLDocPrincipal = objXML.CriaElemento("pesSituacao", "01", XMLDocPrincipal.ParentNode)
                       Else
                           XMLDocPrincipal = objXML.CriaElemento("pesSituacao", "02", XMLDocPrincipal.ParentNode)
                       End If
                   Else
                       ' A non-zero code is recomputed by a second call with the same arguments
                       ' and padded to two digits, e.g. 5 becomes 05.
                       XMLDocPrincipal = objXML.CriaElemento("pesSituacao", VB6Methods.Format6(funBuscaSituacao(snpFuncionario("cdMatricula").Value,
                                                                                                                          snpFuncionario("Sqcontrato").Value,
                                                                                                                          Month(glbDtRef),
                                                                                                                          Year(glbDtRef)), "00", 0, 0),
                                                            XMLDocPrincipal.ParentNode)
                   End If

                   XMLDocPrincipal = objXML.CriaElemento("pesCargaHoraria", VB6Methods.Format6(CargaHoraria(snpFuncionario("cdMatricula").Value,
                                                                                                           snpFuncionario("Sqcontrato").Value,
                                                                                                           Month(glbDtRef),
                                                                                                           Year(glbDtRef)),
                                                                                          "00", 0, 0),
                                                            XMLDocPrincipal.ParentNode)

                   XMLDocPrincipal = objXML.CriaElemento("pesRegimeJuridico", VB6Methods.Format6(Buscavinculo(snpFuncionario("CdVinculoEmpregaticio").Value, 2), "00", 0, 0), XMLDocPrincipal.ParentNode)

                   XMLDocPrincipal = objXML.CriaElemento("pesOutroVinculo", "N", XMLDocPrincipal.ParentNode)
                   XMLDocPrincipal = objXML.CriaElemento("pesVinculoExterno", "", XMLDocPrincipal.ParentNode)
                   XMLDocPrincipal = objXML.CriaElemento("pesCnpjVinculoExterno", "", XMLDocPrincipal.ParentNode)

                   ' The company's organogram code is re-read from EMPRESA for every written
                   ' month. A missing row and a zero value both lead to the 00 defaults.
                   ShCdOrganograma = 0

                   strSQL = "SELECT CdOrganograma FROM EMPRESA"

                   Call supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RS_FORWARD_ONLY, glbPlataforma, snpWk)

                   If Not snpWk.EOF Then
                       ShCdOrganograma = snpWk("cdOrganograma").Value
                       snpWk.Close()
                   Else
                       ShCdOrganograma = 0
                       snpWk.Close()
                   End If

                   If ShCdOrganograma = 0 Then
                       XMLDocPrincipal = objXML.CriaElemento("pesCodigoOrgao", "00", XMLDocPrincipal.ParentNode)
                       XMLDocPrincipal = objXML.CriaElemento("pesCodigoUnidadeOrcamentaria", "00", XMLDocPrincipal.ParentNode)
                   Else
                       ' glfOrgao is cleared before BuscaUnidadeOrcamentaria and read after it.
                       ' The organ code is whatever that call leaves there, and stays 0 if the
                       ' call leaves it unchanged.
                       glfOrgao = 0

                       unidOrca = VB6Methods.Format6(BuscaUnidadeOrcamentaria(snpFuncionario("cdlocal").Value, ShCdOrganograma), "00", 0, 0)

                       XMLDocPrincipal = objXML.CriaElemento("pesCodigoOrgao", VB6Methods.Format6(glfOrgao, "00", 0, 0), XMLDocPrincipal.ParentNode)
                       XMLDocPrincipal = objXML.CriaElemento("pesCodigoUnidadeOrcamentaria", unidOrca, XMLDocPrincipal.ParentNode)

                   End If

                   XMLDocPrincipal = objXML.CriaElemento("pesSetorLotacao", BuscaDescricao("LOCAL", snpFuncionario("cdlocal").Value, "cdlocal", "Dslocal", ""), XMLDocPrincipal.ParentNode)

                   XMLDocPrincipal = objXML.CriaElemento("pesNumPisPasep", snpFuncionario("NrPis").Value, XMLDocPrincipal.ParentNode)

                   XMLDocPrincipal = objXML.CriaElemento("pesCargo", BuscaDescricao("CARGO", snpFuncionario("CdCargo").Value, "cdCargo", "nmCargo", ""), XMLDocPrincipal.ParentNode)

                   XMLDocPrincipal = objXML.CriaElemento("pesFormaComissao", VB6Methods.Format6(Buscavinculo(snpFuncionario("CdVinculoEmpregaticio").Value, 1), "00", 0, 0), XMLDocPrincipal.ParentNode)

                   ' The plantão counters are cleared before FrequenciaCargaHoraria and read right
                   ' after it, so they reflect only this employee and month.
                   glfQuantidadePlantao = 0
                   glfCargaPlantao = 0
                   glfValorPlantao = 0


                   XMLDocPrincipal = objXML.CriaElemento("pesFreqCargaHoraria", FrequenciaCargaHoraria(snpFuncionario("cdMatricula").Value,
                                                                        snpFuncionario("Sqcontrato").Value,
                                                                        Month(glbDtRef),
                                                                        Year(glbDtRef)),
                                                                       XMLDocPrincipal.ParentNode)

                   ' No shifts writes zero defaults. Shifts with no value still write the count
                   ' but zero load and value.
                   If glfQuantidadePlantao = 0 Then

                       XMLDocPrincipal = objXML.CriaElemento("pesQuantPlantaoMensal", "00", XMLDocPrincipal.ParentNode)
                       XMLDocPrincipal = objXML.CriaElemento("pesCargaPlantao", "00", XMLDocPrincipal.ParentNode)
                       XMLDocPrincipal = objXML.CriaElemento("pesValorPlantao", "0.00", XMLDocPrincipal.ParentNode)
                   Else
                       XMLDocPrincipal = objXML.CriaElemento("pesQuantPlantaoMensal", VB6Methods.Format6(CShort(glfQuantidadePlantao), "00", 0, 0), XMLDocPrincipal.ParentNode)
                       If glfValorPlantao > 0 Then
                           XMLDocPrincipal = objXML.CriaElemento("pesCargaPlantao", VB6Methods.Format6(CDbl(glfCargaPlantao), "00", 0, 0), XMLDocPrincipal.ParentNode)
                           XMLDocPrincipal = objXML.CriaElemento("pesValorPlantao", GetValorMoeda(CDbl(glfValorPlantao)), XMLDocPrincipal.ParentNode)
                       Else
                           XMLDocPrincipal = objXML.CriaElemento("pesCargaPlantao", "00", XMLDocPrincipal.ParentNode)
                           XMLDocPrincipal = objXML.CriaElemento("pesValorPlantao", "0.00", XMLDocPrincipal.ParentNode)
                       End If
                   End If


                   ' glfQuantidadeDiaria is cleared before FunCalculoDiarias and read for the next
                   ' field. pesValorDiaria must therefore be built before pesQuantidadeDiaria.
                   glfQuantidadeDiaria = 0
                   XMLDocPrincipal = objXML.CriaElemento("pesValorDiaria",
                                                         GetValorMoeda(FunCalculoDiarias(snpFuncionario("cdMatricula").Value,
                                                                                        snpFuncionario("Sqcontrato").Value,
                                                                                        Month(glbDtRef),
                                                                                        Year(glbDtRef))), XMLDocPrincipal.ParentNode)


                   XMLDocPrincipal = objXML.CriaElemento("pesQuantidadeDiaria",
                                                         VB6Methods.Format6(CShort(glfQuantidadeDiaria), "00", 0, 0), XMLDocPrincipal.ParentNode)

                   XMLDocPrincipal = objXML.CriaElemento("pesSalarioContratual", GetValorMoeda(CDbl(FunCalculoSalarioContratual(snpFuncionario("cdMatricula").Value,
                                                                                                                       snpFuncionario("Sqcontrato").Value,
                                                                                                                      Month(glbDtRef),
                                                                                                                      Year(glbDtRef)))), XMLDocPrincipal.ParentNode)


                   XMLDocPrincipal = objXML.CriaElemento("pesHorasExtras", GetValorMoeda(CDbl(FunCalculoHorasExtras(snpFuncionario("cdMatricula").Value,
                                                                                                                       snpFuncionario("Sqcontrato").Value,
                                                                                                                      Month(glbDtRef),
                                                                                                                      Year(glbDtRef)))), XMLDocPrincipal.ParentNode)


                   ' The CBO code is padded to six digits.
                   XMLDocPrincipal = objXML.CriaElemento("pesCBO", VB6Methods.Format6(FunCboCompleto(snpFuncionario("CdCargo").Value), "000000", 0, 0), XMLDocPrincipal.ParentNode)


                   XMLDocPrincipal = objXML.CriaElemento("pesOnus", FunRegimeJuridico(snpFuncionario("CdVinculoEmpregaticio").Value), XMLDocPrincipal.ParentNode)


                   XMLDocPrincipal = objXML.CriaElemento("pesCodigoFuncao", QuebraString(RetornaCodigoFuncao(snpFuncionario), 4), XMLDocPrincipal.ParentNode)

                   XMLDocPrincipal = objXML.CriaElemento("pesCodigoCargo", QuebraString(RetornaCodigoCargo(snpFuncionario), 4), XMLDocPrincipal.ParentNode)

                   XMLDocPrincipal = objXML.CriaElemento("pesNumeroLeiFuncao", QuebraString(RetornaNumeroLeiFuncao(snpFuncionario), 100), XMLDocPrincipal.ParentNode)

                   XMLDocPrincipal = objXML.CriaElemento("pesNumeroLeiCargo", QuebraString(RetornaNumeroLeiCargo(snpFuncionario), 100), XMLDocPrincipal.ParentNode)

                   ' Only the first row of the spouse recordset is used. With no rows, the two
                   ' spouse fields are written from empty strings.
                   snpConjugeEsocial = BuscaDadosConjugeeSocial(snpFuncionario("cdPessoa").Value)
                   If Not snpConjugeEsocial.EOF Then
                       XMLDocPrincipal = objXML.CriaElemento("pesNomeConjuge", QuebraString(snpConjugeEsocial("nmPessoa").Value, 250), XMLDocPrincipal.ParentNode)
                       XMLDocPrincipal = objXML.CriaElemento("pesCpfConjuge", VB6Methods.Format6(QuebraString(snpConjugeEsocial("nrcpf").Value, 11), "00000000000", 0, 0), XMLDocPrincipal.ParentNode)
                   Else
                       XMLDocPrincipal = objXML.CriaElemento("pesNomeConjuge", QuebraString("", 250), XMLDocPrincipal.ParentNode)
                       XMLDocPrincipal = objXML.CriaElemento("pesCpfConjuge", VB6Methods.Format6(QuebraString("", 11), "00000000000", 0, 0), XMLDocPrincipal.ParentNode)
                   End If


                   XMLDocPrincipal = objXML.CriaElemento("pesQuantidadeDependente", QuebraString(RetornaQuantidadeDependentes(snpFuncionario), 2), XMLDocPrincipal.ParentNode)
                   XMLDocPrincipal = objXML.CriaElemento("pesQuadro", "01", XMLDocPrincipal.ParentNode)
                   XMLDocPrincipal = objXML.CriaElemento("pesEstatutarioCLT", QuebraString(RetornaCodigoRegimeContrato(snpFuncionario), 2), XMLDocPrincipal.ParentNode)
                   XMLDocPrincipal = objXML.CriaElemento("pesCategoriaSituacao", QuebraString(RetornaCodigoSituacaoContrato(snpFuncionario), 2), XMLDocPrincipal.ParentNode)
                   XMLDocPrincipal = objXML.CriaElemento("pesCargaHorariaSemanal", QuebraString(RetornaCargaHoraria(snpFuncionario), 2), XMLDocPrincipal.ParentNode)
                   XMLDocPrincipal = objXML.CriaElemento("pesRequisitoCargo", QuebraString(RetornaPrerequisitoCargo(snpFuncionario), 2), XMLDocPrincipal.ParentNode)
                   ' A null retirement or dismissal date is turned into an empty string before
                   ' FormataDataTCE.
                   XMLDocPrincipal = objXML.CriaElemento("pesDataAposentadoria", FormataDataTCE(CStr(If(IsNull(snpFuncionario("dtAposentadoria").Value), "", snpFuncionario("dtAposentadoria").Value))), XMLDocPrincipal.ParentNode)
                   XMLDocPrincipal = objXML.CriaElemento("pesDataExclusao", FormataDataTCE(CStr(If(IsNull(snpFuncionario("dtRescisao").Value), "", snpFuncionario("dtRescisao").Value))), XMLDocPrincipal.ParentNode)
                   ' Ceiling value is proventos plus vantagens minus glfValorVerbasInden.
                   ' glfValorVerbasInden is not among the totals cleared above, so it is read as
                   ' left by the preceding calls.
                   XMLDocPrincipal = objXML.CriaElemento("pesValorTeto", GetValorMoeda(CDbl(glfValorProventos) + CDbl(glfValorVantagens) - CDbl(glfValorVerbasInden)), XMLDocPrincipal.ParentNode)
                   XMLDocPrincipal = objXML.CriaElemento("pesValorAbateTeto", GetValorMoeda(CDbl(FunCalculoAbateTeto(snpFuncionario("cdMatricula").Value,
                                                                                                                       snpFuncionario("Sqcontrato").Value,
                                                                                                                      Month(glbDtRef),
                                                                                                                      Year(glbDtRef)))), XMLDocPrincipal.ParentNode)


               End If


               ' Moves glbDtRef to the next month. DateAdd keeps the day where possible and
               ' otherwise uses the last valid day, e.g. 31/01 becomes 28/02 or 29/02. Only the
               ' month matters to the loop test.
               glbDtRef = CStr(VB6VariantMethods.DateAdd6("m", 1, VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)))

           Loop

           ' Every following employee starts again at the selection's start month; only the first
           ' employee starts from glbDtRef as it was on entry.
           glbDtRef = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)

           snpFuncionario.MoveNext()

       Loop

       ' The work table is dropped after the loop whether it finished or was cancelled.
       If strNomeTabelaTemp <> "Funcionario" Then
           Call subTabWorkFuncionarioDelecao(strNomeTabelaTemp)
       End If
       VB6Methods.DoEvents6()

       ' Saves to the path in mskNomeArquivoPessaolXML only when the loop ran to completion, then
       ' restores the UI.
       If Not glfCancela Then
           objXML.SalvaDocumento(mskNomeArquivoPessaolXML.Text)
           objXML.DestroiDocumento()
           objXML = Nothing
           Call supSMsgBox("Arquivo Pessoal.xml gerado com sucesso!", 64)
           If supAmbienteDesktop() Then
               pnlAviso.Visible = False
           End If
           cmdCancelaProcesso.Visible = False
           VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
           Call HabilitaBarraBotoes(True)
       ElseIf glfCancela Then
           objXML.DestroiDocumento()
           objXML = Nothing
           glfCancela = False
           If supAmbienteDesktop() Then
               pnlAviso.Visible = False
           End If
           cmdCancelaProcesso.Visible = False
           Call HabilitaBarraBotoes(True)
           VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
       Else
           VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

           pnlAviso.Visible = False
           cmdCancelaProcesso.Visible = False
           Call HabilitaBarraBotoes(True)
       End If

   End Sub

End Class
