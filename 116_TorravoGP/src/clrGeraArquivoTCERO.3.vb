' Builds the PessoalAtivo XML file from payroll data, covering every month from the start period
' to the end period. The method first selects employees still active on or after 1 January of the
' start year. If the selection needs a temporary work table, it creates one here and drops it at
' the end. The rows go through a criticism report before any XML is built. An outer loop walks the
' employees and an inner loop walks the months. Each month that has summed pay items adds one
' PessoalAtivo element, holding personal, job, family, pay and contribution data. The shared flag
' glfCancela lets the cancel button stop both loops while DoEvents6 yields to the UI.
Imports GP.Comum
Partial Public Class clrGeraArquivoTCERO
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Holds the end competence as "MM/yyyy". "01/" is put in front of it to get a date, and the
    ''' last day of that month becomes the upper bound of the month loop.
    ''' </summary>
    Public WithEvents mskPeriodoAte As SUControls.ISUMask

#Region "Processos do Xml"
#Region "Funções/Procedimentos"

    ''' <summary>
    ''' Writes nothing to disk unless there is data, the criticism report passes and the run is not
    ''' cancelled. Shared state it relies on includes dadosSelecaoFuncionario, glbDtRef, glbSQL and
    ''' snpFuncionario.
    ''' </summary>
    Public Sub FunGeraPessoalAtivos()

        Try

            ' An organograma of 0 means none was chosen, so the main one is used before the
            ' lotação mask is read.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If
            glfMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            Dim nrNivelSaltoPagina As Short
            ' Takes the deeper of the totalization and page-break levels. For example, levels 3
            ' and 2 give 3.
            If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
                nrNivelSaltoPagina = dadosSelecaoFuncionario.nrNivelTotalizacao
            Else
                nrNivelSaltoPagina = dadosSelecaoFuncionario.nrNivelSaltoPagina
            End If

            ' glfTamanhoMascara becomes the length of the lotação string built down to that level.
            ' It stays 0 when both levels are 0.
            glfTamanhoMascara = 0
            If nrNivelSaltoPagina > 0 Then
                glfTamanhoMascara = VBLibrary.VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, nrNivelSaltoPagina))
            End If

            Dim glbTableX As Object = "Funcionario"
            ' A temporary work table replaces Funcionario in two cases: the selection's end month
            ' differs from the glbDtRef month, or the cedência or função options are on.
            If VBLibrary.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VBLibrary.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) _
                Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                ' The table name comes from the seconds since midnight, padded to six digits. For
                ' example, 45296 becomes "Work045296".
                glbTableX = "Work" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000", 0, 0) 'to mudando o nome da tabela temp.
                subTabWorkFuncionarioCriacao(glbTableX, dadosSelecaoFuncionario, False, False, False)
            End If

            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If
            glfMascara.Value = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
            ' Only the year of the start period is kept. The query keeps anyone not dismissed
            ' before 1 January of that year, so 03/2024 gives #01/01/2024#.
            glfDtMovimento = Year(mskPeriodo.FormattedText)
            ' The cnpj comes from Empresa and repeats on every row. EstadoCivil subtracts 61000
            ' from the eSocial code: 2 stays 2, 1 stays 1, and anything else, null included,
            ' becomes 3. ContribuiPrevidencia maps tpInss 'C' or '1' to 'C' and 'N' to 'N';
            ' anything else, including a missing vínculo from the LEFT JOIN, becomes 'E'.
            ' QDE_FILHOS counts distinct dependents whose dependency degree has one of the listed
            ' eSocial codes.
            glbSQL = $"SELECT (SELECT  NrInscricao FROM Empresa) as cnpj,
                  Funcionario.cdMatricula,            
                  Funcionario.Sqcontrato,             
                  Funcionario.cdPessoa,               
                  Funcionario.cdVinculoEmpregaticio,  
                  Funcionario.cdFuncaoCargo,          
                  Funcionario.cdCargo,                
                  Funcionario.nrNivelCargo,           
                  Funcionario.dtAdmissao,             
                  Funcionario.inSituacaoFuncional,    
                  Funcionario.cdlocal,                
                  Funcionario.dtAposentadoria,        
                  Funcionario.dtRescisao,        
                  Pessoa.NMFuncionario, Pessoa.nmPessoa, Pessoa.NrCPF,Pessoa.NrPis, Cargo.DsCargo, Cargo.nrLeiCargo,   Pessoa.nmMae, Pessoa.nmPai, Pessoa.dtNascimento, Pessoa.tpSexo,   
                  CASE WHEN (ESTADOCIVIL.CDESTADOCIVIL_ESOCIAL - 61000)  = 2 THEN 
                    2 
                  ELSE 
                        CASE WHEN (ESTADOCIVIL.CDESTADOCIVIL_ESOCIAL - 61000)  = 1 THEN 
                            1 
                        ELSE
							3 
                        END 
                  END AS EstadoCivil,
                  Case when VinculoEmpregaticio.tpInss in ('C', '1') then
                        'C'
                  else
                    Case when VinculoEmpregaticio.tpInss = 'N' then
                        'N'
                    else
                        'E'
                    End 
                  End  as ContribuiPrevidencia,
                  (SELECT COUNT(DISTINCT DEPENDENTE.cdPessoaDependente) CONTAGEM                                        
                   FROM  DEPENDENTE , PESSOA PESDEP  
                   WHERE PESSOA.CdPessoa = DEPENDENTE.CdPessoa            
                     AND PESSOA.CdPessoa = FUNCIONARIO.CdPessoa           
                     AND PESDEP.CDPESSOA = DEPENDENTE.CDPESSOADEPENDENTE    
                     AND DEPENDENTE.CdPessoa = FUNCIONARIO.CdPessoa 
                     AND DEPENDENTE.CDGRAUDEPENDENCIA IN ( SELECT CDGRAUDEPENDENCIA FROM GRAUDEPENDENCIA WHERE cdGrauDependencia_eSocial IN (72004,72003)) ) AS QDE_FILHOS
                 FROM Funcionario 
                    INNER JOIN Pessoa on (Funcionario.CdPessoa = pessoa.cdpessoa)
                    INNER JOIN Cargo on (Funcionario.CdCargo = cargo.cdcargo)
                    INNER JOIN ESTADOCIVIL on (PESSOA.cdEstadoCivil = EstadoCivil.cdEstadoCivil)
                    LEFT JOIN VinculoEmpregaticio ON Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio
                    LEFT JOIN TipoCargo ON Cargo.TpCargo = TipoCargo.cdTipoCargo 
                 WHERE (dtRescisao is null or dtRescisao >= #01/01/{glfDtMovimento}#) "

            ' Appends the filters built from the selection criteria and the table name, then the
            ' ordering by name and admission date.
            glbSQL = glbSQL + funSQLSelecao(glbTableX, dadosSelecaoFuncionario)
            glbSQL = glbSQL + " order by Pessoa.NMFuncionario, Funcionario.dtAdmissao "


            ' When a work table is in use, the SQL is rewritten so that it reads from that table
            ' instead of Funcionario.
            If (glbTableX <> "Funcionario") Then
                glbSQL = subTabWorkFuncionarioSubstituicao(glbTableX, glbSQL)
            End If
            funCreateRecordsetEx(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpFuncionario)

            ' With no rows, the method returns before touching the panel or buttons, so only the
            ' cursor needs restoring.
            If snpFuncionario.EOF Then
                supSMsgBox("Não existem dados para Geração do PessoalAtivo.xml", vbExclamation)
                VBLibrary.VB6Methods.Screen6.MousePointer = 0
                Exit Sub
            End If

            ' A failed criticism report ends the run before any XML document exists.
            If Not RelatorioCriticas_PessoalAtivos(snpFuncionario) Then
                Exit Sub
            End If

            ' The output path is the selected directory plus a fixed file name.
            mskNomeArquivoPessaolXML.Text = Dir1.Path + ("\Pessoalativo.xml")
            Dim cdEntidade As String = mskCdEntidade.Text

            Dim dataFinal As Date
            Dim dataDeControleCompetencia As Date
            Dim sgXML As New SULibrary.clsXML
            Dim raiz As System.Xml.XmlElement
            Dim rNode As System.Xml.XmlElement
            Dim attMesAnoMovimento As System.Xml.XmlElement

            ' For example, an end period of "06/2024" becomes 01/06/2024 and then 30/06/2024. The
            ' start date stays on day 1 of the start month.
            dataFinal = Date.Parse(RetornaUltimoDiaMes(VBLibrary.VB6Methods.CDate6(("01/") + mskPeriodoAte.FormattedText)))
            dataDeControleCompetencia = Date.Parse(VBLibrary.VB6Methods.CDate6("01/" + mskPeriodo.FormattedText))

            BuscaDados()
            pnlAviso.Caption = "Aguarde...Gerando Arquivo PessoalAtivo.xml"
            ' The toolbar is disabled and the cancel button is shown before the loop. glfCancela
            ' is reset so that an old cancel does not stop this run. DoEvents6 repaints the panel
            ' before the hourglass cursor is set.
            HabilitaBarraBotoes(False)

            pnlAviso.Visible = True
            cmdCancelaProcesso.Visible = True
            glfCancela = False
            VBLibrary.VB6Methods.DoEvents6()
            VBLibrary.VB6Methods.Screen6.MousePointer = 11
            sgXML.CriaDocumento()
            ' The declaration states UTF-8 and standalone, ahead of the single root element Raiz.
            sgXML.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""UTF-8"" standalone=""yes""")

            raiz = sgXML.CriaElemento("Raiz", vbNullString, Nothing)

            Dim vinculoSecundario As System.Xml.XmlElement

            rNode = raiz
            ' Swaps the period parts into ISO form, so "03/2024" gives "2024-03-01". rNode is the
            ' root, so MesAnoMovimento and every PessoalAtivo element are siblings under Raiz.
            attMesAnoMovimento = sgXML.CriaElemento("MesAnoMovimento", mskPeriodo.FormattedText.Split("/")(1) & "-" & mskPeriodo.FormattedText.Split("/")(0) & "-01", rNode)
            Dim cd As Integer = dadosSelecaoFuncionario.cdOrganograma
            Dim dataDeControle As Date

            dataDeControle = dataDeControleCompetencia

            ' Called once, before the loop, ahead of any spouse lookup.
            RetornaIDsGrausDependenciaParaConjuge()

            snpFuncionario.MoveFirst()

            ' Outer loop, one pass per employee row. It stops early when the cancel button sets
            ' glfCancela.
            While Not snpFuncionario.EOF And Not glfCancela

                VBLibrary.VB6Methods.DoEvents6()
                ' The end month is included because the loop runs while the month difference is
                ' still zero or more. A range from 01/2024 to 03/2024 visits January, February and
                ' March, and then stops at a difference of -1.
                While (VBLibrary.VB6VariantMethods.DateDiff6("m", dataDeControle, dataFinal, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) >= 0)

                    Dim rsVerbas As VBLibrary.DAORecordset
                    rsVerbas = PessoalAtivoSomatorioVerbasDePara(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, dataDeControle)
                    ' Months with no summed pay items for this contract add no PessoalAtivo
                    ' element at all.
                    If Not rsVerbas.EOF Then
                        attMesAnoMovimento = sgXML.CriaElemento("PessoalAtivo", vbNullString, rNode)
                        ' vinculoSecundario keeps the new PessoalAtivo element. Each later child
                        ' is attached to attMesAnoMovimento.ParentNode, and because
                        ' attMesAnoMovimento always holds the last child created, that parent is
                        ' this element.
                        vinculoSecundario = attMesAnoMovimento
                        attMesAnoMovimento = sgXML.CriaElemento("cnpj", VBLibrary.VB6Methods.Format6(snpFuncionario("cnpj").Value, "00000000000000", 0, 0), attMesAnoMovimento)
                        attMesAnoMovimento = sgXML.CriaElemento("cpf", VBLibrary.VB6Methods.Format6(snpFuncionario("nrCPF").Value, "00000000000", 0, 0), attMesAnoMovimento.ParentNode)
                        attMesAnoMovimento = sgXML.CriaElemento("nis", snpFuncionario("nrPIS").Value, attMesAnoMovimento.ParentNode)
                        ' Matrícula and contract sequence are joined and then padded. For example,
                        ' 1234 and 1 give "12341", which becomes "0000012341".
                        attMesAnoMovimento = sgXML.CriaElemento("matricula", VBLibrary.VB6Methods.Format6(snpFuncionario("cdMatricula").Value & snpFuncionario("Sqcontrato").Value, "0000000000", 0, 0), attMesAnoMovimento.ParentNode)

                        'Alterado ID 73132 quando o vinculo for comissionado (3), o xml deve estar parametrizado no TCE como vinculo Emissao sem vinculo = 29
                        Dim intRegime As Short = BuscaVinculo(snpFuncionario("CdVinculoEmpregaticio").Value, 2)
                        ' The regime is written with two digits, so 3 becomes "03". Regime 3 also
                        ' decides the fixed cargo text below and the extra comissao element.
                        attMesAnoMovimento = sgXML.CriaElemento("regime", VBLibrary.VB6Methods.Format6(intRegime, "00", 0, 0), attMesAnoMovimento.ParentNode)
                        attMesAnoMovimento = sgXML.CriaElemento("quadro", "01", attMesAnoMovimento.ParentNode)

                        If intRegime = 3 Then
                            attMesAnoMovimento = sgXML.CriaElemento("cargo", "Comissionado sem vínculo", attMesAnoMovimento.ParentNode)
                        Else
                            attMesAnoMovimento = sgXML.CriaElemento("cargo", BuscaDescricao("CARGO", snpFuncionario("CdCargo").Value, "cdCargo", "nmcargo", ""), attMesAnoMovimento.ParentNode)
                        End If

                        attMesAnoMovimento = sgXML.CriaElemento("funcao", BuscaFuncaoCargo(snpFuncionario("CdCargo").Value, snpFuncionario("cdFuncaoCargo").Value), attMesAnoMovimento.ParentNode)

                        If intRegime = 3 Then
                            attMesAnoMovimento = sgXML.CriaElemento("comissao", BuscaDescricao("CARGO", snpFuncionario("CdCargo").Value, "cdCargo", "nmcargo", ""), attMesAnoMovimento.ParentNode)
                        End If

                        ' The lotação description is cut to its first 255 characters.
                        attMesAnoMovimento = sgXML.CriaElemento("lotacao", VBLibrary.VB6Methods.Left6(BuscaDescricao("LOCAL", snpFuncionario("cdlocal").Value, "cdlocal", "Dslocal", ""), 255), attMesAnoMovimento.ParentNode)
                        attMesAnoMovimento = sgXML.CriaElemento("dataadm", VBLibrary.VB6Methods.Format6(snpFuncionario("dtAdmissao").Value, "YYYY-MM-DD", 0, 0), attMesAnoMovimento.ParentNode)
                        attMesAnoMovimento = sgXML.CriaElemento("cargahoraria", BuscaCargaHorariaPessoalAtivos(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, dataDeControle), attMesAnoMovimento.ParentNode)
                        attMesAnoMovimento = sgXML.CriaElemento("datanasc", VBLibrary.VB6Methods.Format6(snpFuncionario("dtNascimento").Value, "YYYY-MM-DD", 0, 0), attMesAnoMovimento.ParentNode)
                        attMesAnoMovimento = sgXML.CriaElemento("sexo", FormataSexoPessoalAtivos(snpFuncionario("tpSexo").Value), attMesAnoMovimento.ParentNode)
                        attMesAnoMovimento = sgXML.CriaElemento("pai", FormataPaiMae(snpFuncionario("nmPai").Value, True), attMesAnoMovimento.ParentNode)
                        attMesAnoMovimento = sgXML.CriaElemento("mae", FormataPaiMae(snpFuncionario("nmMae").Value, False), attMesAnoMovimento.ParentNode)
                        attMesAnoMovimento = sgXML.CriaElemento("estadocivil", snpFuncionario("EstadoCivil").Value, attMesAnoMovimento.ParentNode)

                        ' Spouse elements appear only for estado civil 2. When no spouse row is
                        ' found, both elements are still written, built from empty text.
                        If snpFuncionario("EstadoCivil").Value = 2 Then
                            Dim snpConjuge As VBLibrary.DAORecordset

                            snpConjuge = BuscaDadosConjugeeSocial(snpFuncionario("cdPessoa").Value)

                            If Not snpConjuge.EOF Then
                                attMesAnoMovimento = sgXML.CriaElemento("conjuge", QuebraString(snpConjuge("nmPessoa").Value, 250), attMesAnoMovimento.ParentNode)
                                attMesAnoMovimento = sgXML.CriaElemento("cpfconjuge", VBLibrary.VB6Methods.Format6(QuebraString(snpConjuge("nrcpf").Value, 11), "00000000000", 0, 0), attMesAnoMovimento.ParentNode)
                            Else
                                attMesAnoMovimento = sgXML.CriaElemento("conjuge", QuebraString("", 250), attMesAnoMovimento.ParentNode)
                                attMesAnoMovimento = sgXML.CriaElemento("cpfconjuge", VBLibrary.VB6Methods.Format6(QuebraString("", 11), "00000000000", 0, 0), attMesAnoMovimento.ParentNode)
                            End If
                        End If

                        attMesAnoMovimento = sgXML.CriaElemento("qtdefilhos", snpFuncionario("QDE_FILHOS").Value, attMesAnoMovimento.ParentNode)

                        ' Children are listed only when the count is positive. They are looked up
                        ' as of the last day of the current month.
                        If snpFuncionario("QDE_FILHOS").Value > 0 Then

                            Dim snpFilhos As VBLibrary.DAORecordset
                            snpFilhos = BuscaFilhoseSocial(snpFuncionario("cdpessoa").Value, dataDeControle.UltimoDiaDoMes())

                            While (Not snpFilhos.EOF)
                                Dim attFilho As System.Xml.XmlElement

                                ' Each agpfilho is a group under PessoalAtivo. Its name and CPF
                                ' are placed inside it through attFilho.ParentNode.
                                attFilho = sgXML.CriaElemento("agpfilho", Nothing, attMesAnoMovimento.ParentNode)
                                attFilho = sgXML.CriaElemento("nomefilho", QuebraString(snpFilhos("nmPessoa").Value, 250), attFilho)
                                attFilho = sgXML.CriaElemento("cpffilho", VBLibrary.VB6Methods.Format6(snpFilhos("nrCPF").Value, "00000000000", 0, 0), attFilho.ParentNode)

                                snpFilhos.MoveNext()
                            End While
                        End If

                        ' Each summed row adds one element directly under vinculoSecundario,
                        ' chosen by its tipoSomatorio. Types not listed are skipped, and a type
                        ' that repeats adds one element per row.
                        Do While Not rsVerbas.EOF
                            Select Case rsVerbas("tipoSomatorio").Value
                                Case enuTipoSomatorio.PisoSalarial
                                    attMesAnoMovimento = sgXML.CriaElemento("vencbas", GetValorMoeda(rsVerbas("Valor").Value), vinculoSecundario)
                                Case enuTipoSomatorio.Gratificacoes
                                    attMesAnoMovimento = sgXML.CriaElemento("outrasef", GetValorMoeda(rsVerbas("Valor").Value), vinculoSecundario)
                                Case enuTipoSomatorio.Gratificacoes_Funcao_Cargo_Comissionado
                                    attMesAnoMovimento = sgXML.CriaElemento("gratrep", GetValorMoeda(rsVerbas("Valor").Value), vinculoSecundario)
                                Case enuTipoSomatorio.Auxilios_Indenizacoes
                                    attMesAnoMovimento = sgXML.CriaElemento("auxind", GetValorMoeda(rsVerbas("Valor").Value), vinculoSecundario)
                                Case enuTipoSomatorio.HorasExtras_Plantoes
                                    attMesAnoMovimento = sgXML.CriaElemento("extras", GetValorMoeda(rsVerbas("Valor").Value), vinculoSecundario)
                            End Select
                            rsVerbas.MoveNext()
                        Loop

                        ' attMesAnoMovimento still holds the last child of PessoalAtivo, so decimo
                        ' goes under the same element.
                        attMesAnoMovimento = sgXML.CriaElemento("decimo", GetValorMoeda(BuscaPagamento13(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, dataDeControle, snpFuncionario("cdVinculoEmpregaticio").Value)), attMesAnoMovimento.ParentNode)

                        ' outras takes the Valor of the last row of rsVerbas, whatever its
                        ' tipoSomatorio.
                        rsVerbas.MoveLast(0)

                        attMesAnoMovimento = sgXML.CriaElemento("outras", GetValorMoeda(rsVerbas("Valor").Value), attMesAnoMovimento.ParentNode)
                        attMesAnoMovimento = sgXML.CriaElemento("descontos", GetValorMoeda(FunBuscaValorFicha("VM", snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, dataDeControle, Val(TipoCalculo.FolhaMensal), 1, 1156)), attMesAnoMovimento.ParentNode)
                        rsVerbas.Close()

                        ' 'E' reads the RPPS rows and matches tipoVerba without regard to case. A
                        ' Nothing result writes three zero values, while an empty recordset adds
                        ' none of the three elements. 'C' reads the three values from the monthly
                        ' payroll record, and any other value writes zeros.
                        If snpFuncionario("ContribuiPrevidencia").Value = "E" Then
                            Dim snpFichaFinanceira As VBLibrary.DAORecordset

                            snpFichaFinanceira = BuscaContribuicaoPrevidenciariaRPPS(snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, dataDeControle, snpFuncionario("cdVinculoEmpregaticio").Value)

                            If Not IsNothing(snpFichaFinanceira) Then
                                Do While (Not snpFichaFinanceira.EOF)

                                    Select Case UCase(snpFichaFinanceira("tipoVerba").Value)
                                        Case "BASE"
                                            attMesAnoMovimento = sgXML.CriaElemento("contribui", GetValorMoeda(snpFichaFinanceira("Valor").Value), attMesAnoMovimento.ParentNode)
                                        Case "DESCONTO"
                                            attMesAnoMovimento = sgXML.CriaElemento("prevserv", GetValorMoeda(snpFichaFinanceira("Valor").Value), attMesAnoMovimento.ParentNode)
                                        Case "PATRONAL"
                                            attMesAnoMovimento = sgXML.CriaElemento("prevpatronal", GetValorMoeda(snpFichaFinanceira("Valor").Value), attMesAnoMovimento.ParentNode)
                                    End Select

                                    snpFichaFinanceira.MoveNext()
                                Loop

                                snpFichaFinanceira.Close()
                            Else
                                attMesAnoMovimento = sgXML.CriaElemento("contribui", GetValorMoeda(0), attMesAnoMovimento.ParentNode)
                                attMesAnoMovimento = sgXML.CriaElemento("prevserv", GetValorMoeda(0), attMesAnoMovimento.ParentNode)
                                attMesAnoMovimento = sgXML.CriaElemento("prevpatronal", GetValorMoeda(0), attMesAnoMovimento.ParentNode)
                            End If

                        ElseIf snpFuncionario("ContribuiPrevidencia").Value = "C" Then
                            attMesAnoMovimento = sgXML.CriaElemento("contribui", GetValorMoeda(FunBuscaValorFicha("VM", snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, dataDeControle, Val(TipoCalculo.FolhaMensal), 1, 1213)), attMesAnoMovimento.ParentNode)
                            attMesAnoMovimento = sgXML.CriaElemento("prevserv", GetValorMoeda(FunBuscaValorFicha("VM", snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, dataDeControle, Val(TipoCalculo.FolhaMensal), 1, BuscaVerbaVinculo(snpFuncionario("cdVinculoEmpregaticio").Value, 1110))), attMesAnoMovimento.ParentNode)
                            attMesAnoMovimento = sgXML.CriaElemento("prevpatronal", GetValorMoeda(FunBuscaValorFicha("VM", snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, dataDeControle, Val(TipoCalculo.FolhaMensal), 1, 1314)), attMesAnoMovimento.ParentNode)
                        Else
                            attMesAnoMovimento = sgXML.CriaElemento("contribui", GetValorMoeda(0), attMesAnoMovimento.ParentNode)
                            attMesAnoMovimento = sgXML.CriaElemento("prevserv", GetValorMoeda(0), attMesAnoMovimento.ParentNode)
                            attMesAnoMovimento = sgXML.CriaElemento("prevpatronal", GetValorMoeda(0), attMesAnoMovimento.ParentNode)
                        End If
                        attMesAnoMovimento = sgXML.CriaElemento("irrf", GetValorMoeda(FunBuscaValorFicha("VM", snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, dataDeControle, Val(TipoCalculo.FolhaMensal), 1, 1156)), attMesAnoMovimento.ParentNode)
                        attMesAnoMovimento = sgXML.CriaElemento("baseirrf", GetValorMoeda(FunBuscaValorFicha("VM", snpFuncionario("cdMatricula").Value, snpFuncionario("Sqcontrato").Value, dataDeControle, Val(TipoCalculo.FolhaMensal), 1, 1156)), attMesAnoMovimento.ParentNode)
                    End If
                    ' Moves to the next month. The month loop ends once this date passes the end
                    ' month.
                    dataDeControle = VBLibrary.VB6VariantMethods.DateAdd6("m", 1, dataDeControle)
                End While

                ' Resets the month to the start so that the next employee covers the whole range
                ' again.
                dataDeControle = dataDeControleCompetencia
                snpFuncionario.MoveNext()

            End While

            ' The work table is dropped after the loop, whether the run finished or was cancelled.
            If (glbTableX <> "Funcionario") Then
                subTabWorkFuncionarioDelecao(glbTableX)
            End If

            VBLibrary.VB6Methods.DoEvents6()
            ' The file is saved only when the run was not cancelled. The success path returns
            ' early, so the shared cleanup below runs only after a cancel.
            If Not glfCancela Then
                sgXML.SalvaDocumento(mskNomeArquivoPessaolXML.Text)
                sgXML.DestroiDocumento()
                sgXML = Nothing

                supSMsgBox("Arquivo PessoalAtivos.xml gerado com sucesso.", vbInformation)
                pnlAviso.Visible = False
                cmdCancelaProcesso.Visible = False
                VBLibrary.VB6Methods.Screen6.MousePointer = 0
                HabilitaBarraBotoes(True)
                Exit Sub
            ElseIf glfCancela Then
                ' A cancelled run throws the document away without writing it, and clears the flag
                ' for the next run.
                sgXML.DestroiDocumento()
                sgXML = Nothing
                glfCancela = False
            End If
            VBLibrary.VB6Methods.Screen6.MousePointer = 0
            pnlAviso.Visible = False
            cmdCancelaProcesso.Visible = False
            HabilitaBarraBotoes(True)

        Catch exErro As Exception

            ' Any exception is passed to supTrataErro along with Err.
            supTrataErro(Err, Nothing)
        End Try

    End Sub


#End Region
#End Region

End Class
